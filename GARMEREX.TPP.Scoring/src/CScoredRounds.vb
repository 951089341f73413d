' Holds CScoredRound entries keyed by TournamentRoundID. Its two filters each build a new
' CScoredRounds that holds the same round objects. GetScoredRoundsInclusive keeps a round only
' when every flag given matches it. GetScoredRoundsExclusive keeps a round when any flag asked for
' is set on it.
Option Strict On
Option Explicit On 

Imports GARMEREX.Infrastructure.Utilities

Public Class CScoredRounds
    Inherits GARMEREXCollection

    'PROPERTIES
    '       METHODS
    Public Function GetScoredRoundsInclusive(Optional ByVal PlayerTotal As YesNo = YesNo.None, _
        Optional ByVal PlayerHBH As YesNo = YesNo.None, _
        Optional ByVal TeamPlayerTotal As YesNo = YesNo.None, _
        Optional ByVal TeamPlayerHBH As YesNo = YesNo.None, _
        Optional ByVal TeamTotal As YesNo = YesNo.None, _
        Optional ByVal TeamHBH As YesNo = YesNo.None) As CScoredRounds

        Dim objResult As New CScoredRounds
        Dim objScoredRound As CScoredRound

        For Each objScoredRound In Me
            ' Each YesNo argument is a condition: None skips it, Yes (-1) converts to True and No
            ' (0) converts to False. For example, PlayerTotal:=Yes with TeamHBH:=No keeps rounds
            ' that have PlayerTotal set and TeamHBH clear. With no arguments, every round is kept.
            If PlayerTotal = YesNo.None OrElse _
                objScoredRound.PlayerTotal = CBool(PlayerTotal) Then

                If PlayerHBH = YesNo.None OrElse _
                    objScoredRound.PlayerHBH = CBool(PlayerHBH) Then

                    If TeamPlayerTotal = YesNo.None OrElse _
                        objScoredRound.TeamPlayerTotal = CBool(TeamPlayerTotal) Then

                        If TeamPlayerHBH = YesNo.None OrElse _
                            objScoredRound.TeamPlayerHBH = CBool(TeamPlayerHBH) Then

                            If TeamTotal = YesNo.None OrElse _
                                objScoredRound.TeamTotal = CBool(TeamTotal) Then

                                If TeamHBH = YesNo.None OrElse _
                                    objScoredRound.TeamHBH = CBool(TeamHBH) Then

                                    ' The result shares this CScoredRound object with the source
                                    ' collection; it is not copied.
                                    objResult.Add(objScoredRound)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next objScoredRound

        Return objResult

    End Function

    ''' <summary>
    ''' All defaults are No, so a call with no arguments returns an empty collection.
    ''' </summary>
    Public Function GetScoredRoundsExclusive(Optional ByVal PlayerTotal As YesNo = YesNo.No, _
        Optional ByVal PlayerHBH As YesNo = YesNo.No, _
        Optional ByVal TeamPlayerTotal As YesNo = YesNo.No, _
        Optional ByVal TeamPlayerHBH As YesNo = YesNo.No, _
        Optional ByVal TeamTotal As YesNo = YesNo.No, _
        Optional ByVal TeamHBH As YesNo = YesNo.No) As CScoredRounds

        Dim objResult As New CScoredRounds
        Dim objScoredRound As CScoredRound

        For Each objScoredRound In Me

            ' A flag counts only when it is asked for and also set on the round. With
            ' PlayerHBH:=Yes and TeamHBH:=Yes, a round that has either flag is kept and a round
            ' with neither is left out.
            If (CBool(PlayerTotal) AndAlso objScoredRound.PlayerTotal) OrElse _
                (CBool(PlayerHBH) AndAlso objScoredRound.PlayerHBH) OrElse _
                (CBool(TeamPlayerTotal) AndAlso objScoredRound.TeamPlayerTotal) OrElse _
                (CBool(TeamPlayerHBH) AndAlso objScoredRound.TeamPlayerHBH) OrElse _
                (CBool(TeamTotal) AndAlso objScoredRound.TeamTotal) OrElse _
                (CBool(TeamHBH) AndAlso objScoredRound.TeamHBH) Then

                objResult.Add(objScoredRound)
            End If
        Next objScoredRound

        Return objResult

    End Function

    Friend Overloads Function Add(ByVal TournamentRoundID As Integer, _
        ByVal PlayerTotal As Boolean, ByVal PlayerHBH As Boolean, _
        ByVal TeamPlayerTotal As Boolean, ByVal TeamPlayerHBH As Boolean, _
        ByVal TeamTotal As Boolean, ByVal TeamHBH As Boolean) As CScoredRound

        Dim objScoredRound As New CScoredRound(TournamentRoundID, PlayerTotal, PlayerHBH, _
            TeamPlayerTotal, TeamPlayerHBH, TeamTotal, TeamHBH)

        ' The round's TournamentRoundID is its key, and Item(Key) looks it up later.
        MyBase.Add(objScoredRound, TournamentRoundID)
        Return objScoredRound

    End Function

    Friend Overloads Function Add(ByVal objScoredRound As CScoredRound) As CScoredRound

        MyBase.Add(objScoredRound, objScoredRound.TournamentRoundID)
        Return objScoredRound

    End Function

    Public Overloads Function Item(ByVal Index As Integer) As CScoredRound

        Return CType(MyBase.Item(Index), CScoredRound)

    End Function

    Public Overloads Function Item(ByVal Key As String) As CScoredRound

        Return CType(MyBase.Item(Key), CScoredRound)

    End Function


    'CODE

End Class
