''' <summary>
''' Maps the engine's 0–100 progress reports onto the StartPct–EndPct slice of the shared progress
''' bar, so one engine run can fill part of a longer task. The constructor subscribes to g_objTPP's
''' three progress events and Dispose unsubscribes them and zeroes the bar, so the mapping applies
''' only between the two. The start and end events set the bar to the two ends of the slice.
''' </summary>
Public Class CTPPEngineProgress
    Implements IDisposable

    Public Sub New(Optional ByVal nStart As Integer = 0, Optional ByVal nEnd As Integer = 100)
        StartPct = nStart
        EndPct = nEnd
        AddHandler g_objTPP.ProgressChanged, AddressOf TPPEngineProgressChanged
        AddHandler g_objTPP.ProgressStarted, AddressOf TPPEngineProgressStarted
        AddHandler g_objTPP.ProgressEnded, AddressOf TPPEngineProgressEnded
    End Sub

    Private Sub TPPEngineProgressChanged(ByVal sender As Object, ByVal e As GARMEREX.TPP.BusinessLayer.TPPEngineProgressEventArgs)
        Dim nPct As Integer

        Dim nRange As Integer
        nRange = EndPct - StartPct
        ' Worked example: StartPct 20, EndPct 60 and e.Value 50 give 50 / 100 * 40 + 20 = 40. The
        ' division yields a Double, which is rounded when it is stored in the Integer.
        nPct = e.Value / 100 * nRange + StartPct

        SetProgressBar(e.Text, nPct)
    End Sub

    Private Sub TPPEngineProgressEnded(ByVal sender As Object, ByVal e As System.EventArgs)
        SetProgressBar(, EndPct)
    End Sub

    Private Sub TPPEngineProgressStarted(ByVal sender As Object, ByVal e As System.EventArgs)
        SetProgressBar(, StartPct)
    End Sub

    Public StartPct As Integer
    Public EndPct As Integer

    Public Sub Dispose() Implements System.IDisposable.Dispose
        SetProgressBar(, 0)
        RemoveHandler g_objTPP.ProgressChanged, AddressOf TPPEngineProgressChanged
        RemoveHandler g_objTPP.ProgressStarted, AddressOf TPPEngineProgressStarted
        RemoveHandler g_objTPP.ProgressEnded, AddressOf TPPEngineProgressEnded

    End Sub
End Class
