' Holds process-wide shared state for the data path UI: the main form, a mutex and an error
' handler.
Option Strict On
Option Explicit On 

Imports System.Threading
Imports GARMEREX.Infrastructure.ErrorHandling

Friend Module modDataPath
    Public g_frmMain As frmDataPath

    Public g_objMutex As Mutex

    Public g_objError As GARMEREXErrorHandler

    Private Sub Application_Exit(ByVal sender As Object, _
                          ByVal e As System.EventArgs)

        ' Releases the module's shared reference to the main form.
        g_frmMain = Nothing

    End Sub

End Module
