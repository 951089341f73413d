''' <summary>
''' Form with two progress displays, one overall and one per file; the setters taking text and a
''' value also pump window messages, while the value-only setters do not.
''' </summary>
Public Class frmProgress

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Sub SetProgressOverallValue(ByVal nValue As Integer)

        pbBar.Value = nValue

    End Sub

    Public Sub SetProgressOverall(ByVal szText As String, ByVal nValue As Integer)
        pbBar.SetProgress(szText, nValue)
        ' Processes pending window messages so the form repaints while the caller's long work
        ' keeps the UI thread busy.
        Application.DoEvents()
    End Sub

    Public Sub SetProgressFileValue(ByVal nValue As Integer)
        pbFile.Value = nValue
    End Sub

    Public Sub SetProgressFile(ByVal szText As String, ByVal nValue As Integer)
        pbFile.SetProgress(szText, nValue)
        Application.DoEvents()
    End Sub

End Class
