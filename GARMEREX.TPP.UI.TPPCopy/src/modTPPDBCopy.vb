Imports GARMEREX.Infrastructure.ErrorHandling
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure
Imports System.Threading

Module modTPPDBCopy

    Public g_objMutex As Mutex
    Public g_objError As GARMEREXErrorHandler

    Private Sub Application_Exit(ByVal sender As Object, ByVal e As EventArgs)
        g_objError = Nothing
    End Sub

    Public Property ConnectMethod() As GARMEREXConnectionMethod
        Get
            Dim strConnectMethod As String
            Dim conConnectMethod As GARMEREXConnectionMethod
            strConnectMethod = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod)

            ' Enum.Parse throws on a missing, empty or unrecognised name, so any such stored
            ' value reads back as DUN. A numeric string parses without error, even one
            ' matching no defined member.
            Try
                conConnectMethod = CType([Enum].Parse(GetType(GARMEREXConnectionMethod), strConnectMethod), GARMEREXConnectionMethod)
            Catch ex As Exception
                conConnectMethod = GARMEREXConnectionMethod.DUN
            End Try

            Return conConnectMethod
        End Get
        Set(ByVal Value As GARMEREXConnectionMethod)
            ' Stored as the member name, which the getter parses back.
            TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod) = Value.ToString
        End Set
    End Property

End Module
