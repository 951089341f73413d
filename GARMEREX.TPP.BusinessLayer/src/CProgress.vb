' Relays progress for one long operation to the engine's progress events. The constructor starts
' the progress with a message, Changed forwards text and percentage, and Closed ends it. While a
' scoring run is attached with SetupScoreProgress, its progress from 0 to 100 is scaled into a
' slice of the overall value. RemoveScoreProgress detaches that same handler afterwards.
Option Strict On
Option Explicit On

Friend Class CProgress : Implements System.IDisposable

    Public Sub SetupScoreProgress(ByVal objScoring As GARMEREX.TPP.Scoring.CTournamentScores, ByVal nStart As Integer, ByVal nRange As Integer)
        m_nPctStart = nStart
        m_nRange = nRange
        AddHandler objScoring.ProgressChanged, AddressOf Progress
    End Sub

    Public Sub RemoveScoreProgress(ByVal objScoring As GARMEREX.TPP.Scoring.CTournamentScores)
        RemoveHandler objScoring.ProgressChanged, AddressOf Progress
    End Sub

    Public Overloads Sub Progress(ByVal sender As Object, ByVal e As GARMEREX.TPP.Scoring.TPPScoringProgressEventArgs)
        Dim szText As String
        szText = e.Text
        If (m_bIgnoreMessage) Then szText = Nothing
        ' Example: start 40, range 25 and a scoring value of 50 give 40 + 25 * 50 / 100 = 52.5,
        ' which CInt rounds to 52. When messages are ignored, only the percentage changes.
        Me.Changed(szText, CInt(m_nPctStart + (m_nRange * e.Value / 100)))
    End Sub

#Region "Properties"
    Private m_objTPP As CTPPEngine
    Private m_nPctStart As Integer
    Private m_nRange As Integer
    Private m_bIgnoreMessage As Boolean
    Private m_szLastMessage As String
#End Region
    Public Sub New(ByVal objTPP As CTPPEngine, ByVal szText As String, ByVal bIgnoreMessage As Boolean)
        m_objTPP = objTPP
        m_bIgnoreMessage = bIgnoreMessage
        Start(szText)

    End Sub

    Public Sub Changed(Optional ByVal Text As String = Nothing, Optional ByVal Value As Integer = Nothing)
        ' Needs the engine. After Closed or Dispose it is Nothing until TPPEngine is set again. An
        ' omitted Value arrives as 0.
        m_objTPP.ProgressEventRaise(Text, Value)

    End Sub

    Public Sub Closed()
        m_objTPP.ProgressEventEnd()
        m_objTPP = Nothing
    End Sub

    Public Sub Start(ByVal Text As String)
        m_objTPP.ProgressEventStart()
        m_objTPP.ProgressEventRaise(Text, 0)
    End Sub

    Public Property TPPEngine() As CTPPEngine
        Get
            Return m_objTPP
        End Get
        Set(ByVal Value As CTPPEngine)
            m_objTPP = Value
        End Set
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        m_objTPP = Nothing
    End Sub

End Class
