' Stores the per-round results of one stroke play entry. Add builds a CRealTimeStrokeResultRound
' from the supplied values and stores it with the round's number. Find looks a round up by that
' number, and Item reads by integer index. CRealTimeStrokeResult calls Find with its current round
' for today's score, and reads index 0 when deciding whether to show its total to par.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

''' ----------------------------------------------------------------------------------------------------
''' CRealTimeStrokeResultRounds
''' This class is a collection of CRealTimeStrokeResultRound objects.
''' ----------------------------------------------------------------------------------------------------

Class CRealTimeStrokeResultRounds
    Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection

    ''' <summary>
    ''' objRound must not be Nothing, because its Round property supplies the collection key. All
    ''' other values are copied onto the new round as given, with nothing computed here.
    ''' </summary>
    Public Overloads Function Add( _
                ByVal objRound As CTournamentRound, _
                ByVal Score As Integer, _
                ByVal ScoreToPar As Integer, _
                ByVal ScoreDisplay As String, _
                ByVal ScoreToParDisplay As String, _
                ByVal Front As Integer, _
                ByVal FrontDisplay As String, _
                ByVal Back As Integer, _
                ByVal BackDisplay As String, _
                ByVal Hole As Integer, _
                ByVal RoundStarted As Boolean, _
                ByVal objTee As CCourseTee, _
                ByVal Status As TPPStatus, _
                ByVal Cut As Boolean, _
                ByVal Side As TPPSide _
              ) As CRealTimeStrokeResultRound
        Dim objRoundResult As New CRealTimeStrokeResultRound

        With objRoundResult
            .RoundObject = objRound
            .Score = Score
            .ScoreToPar = ScoreToPar
            .ScoreDisplay = ScoreDisplay
            .ScoreToParDisplay = ScoreToParDisplay
            .TeeObject = objTee
            .Status = Status
            .Hole = Hole
            .Cut = Cut
            .FrontDisplay = FrontDisplay
            .Front = Front
            .BackDisplay = BackDisplay
            .Back = Back
            .RoundStarted = RoundStarted
            .Side = Side
        End With

        ' The key is objRound.Round, the same number Find is later called with.
        MyBase.Add(objRoundResult, objRound.Round)
        Return objRoundResult

    End Function

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CRealTimeStrokeResultRound
        Get
            Return MyBase.Item(Index)
        End Get
    End Property

    ''' <summary>
    ''' Looks up by round number, as opposed to the default Item, which takes an index.
    ''' </summary>
    Public Function Find(ByVal Round As Integer) As CRealTimeStrokeResultRound
        Return MyBase.Find(Round)
    End Function

End Class
