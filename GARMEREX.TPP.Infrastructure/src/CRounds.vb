' Keeps a list of CRound objects and finds them by TournamentRoundID with a linear scan. Each Add
' overload searches by round ID first and builds a new CRound only when none is found. Otherwise
' it returns the existing round's index and leaves that round's settings as they were. Remove,
' Contains and every Add depend on the shadowed IndexOf, which compares TournamentRoundID rather
' than object identity. InClause turns the stored round IDs into a comma-separated list.
Imports System.Text

Public Class CRounds
    Inherits ArrayList

    ''' <summary>
    ''' Tie-breaking is off in this overload; an ID already present keeps its original scoring
    ''' method, balls and pro setting.
    ''' </summary>
    Public Function Add(ByVal RoundID As Int32, ByVal ScoringMethod As TPPScoringMethod, ByVal Balls As Int32, ByVal UsePro As Boolean) As Int32
        Dim nIndex As Int32 = Me.IndexOf(RoundID)
        If nIndex = -1 Then
            Dim objRound As New CRound(RoundID, ScoringMethod, Balls, UsePro, False)
            Return MyBase.Add(objRound)
        End If
        Return Me.IndexOf(RoundID)
    End Function
    Public Function Add(ByVal RoundID As Int32, ByVal ScoringMethod As TPPScoringMethod, ByVal Balls As Int32, ByVal UsePro As Boolean, ByVal ApplyTieBreaking As Boolean) As Int32
        Dim nIndex As Int32 = Me.IndexOf(RoundID)
        If nIndex = -1 Then
            Dim objRound As New CRound(RoundID, ScoringMethod, Balls, UsePro, ApplyTieBreaking)
            Return MyBase.Add(objRound)
        End If
        Return Me.IndexOf(RoundID)
    End Function
    Public Function Add(ByVal RoundID As Int32, ByVal ScoringMethod As TPPScoringMethod, ByVal Balls As Int32) As Int32
        Dim nIndex As Int32 = Me.IndexOf(RoundID)
        If nIndex = -1 Then
            Dim objRound As New CRound(RoundID, ScoringMethod, Balls, False, False)
            Return MyBase.Add(objRound)
        End If
        Return Me.IndexOf(RoundID)
    End Function
    ''' <summary>
    ''' Given only an ID, the round defaults to BestScore with 1 ball, no pro and no tie-breaking.
    ''' </summary>
    Public Function Add(ByVal RoundID As Int32) As Int32
        Dim nIndex As Int32 = Me.IndexOf(RoundID)
        If nIndex = -1 Then
            Dim objRound As New CRound(RoundID, TPPScoringMethod.BestScore, 1, False, False)
            Return MyBase.Add(objRound)
        End If
        Return Me.IndexOf(RoundID)
    End Function
    Public Function Add(ByVal RoundID As Int32, ByVal ApplyTieBreaking As Boolean) As Int32
        Dim nIndex As Int32 = Me.IndexOf(RoundID)
        If nIndex = -1 Then
            Dim objRound As New CRound(RoundID, TPPScoringMethod.BestScore, 1, False, ApplyTieBreaking)
            Return MyBase.Add(objRound)
        End If
        Return Me.IndexOf(RoundID)
    End Function
    Public Function Add(ByVal RoundID As Int32, ByVal ScoringMethod As TPPScoringMethod) As Int32
        Dim nIndex As Int32 = Me.IndexOf(RoundID)
        If nIndex = -1 Then
            Dim objRound As New CRound(RoundID, ScoringMethod, 1, False, False)
            Return MyBase.Add(objRound)
        End If
        Return Me.IndexOf(RoundID)
    End Function
    Public Function Add(ByVal RoundID As Int32, ByVal ScoringMethod As TPPScoringMethod, ByVal ApplyTieBreaking As Boolean) As Int32
        Dim nIndex As Int32 = Me.IndexOf(RoundID)
        If nIndex = -1 Then
            Dim objRound As New CRound(RoundID, ScoringMethod, 1, False, ApplyTieBreaking)
            Return MyBase.Add(objRound)
        End If
        Return Me.IndexOf(RoundID)
    End Function

    ''' <summary>
    ''' An ID that is not in the list is ignored rather than raising an error.
    ''' </summary>
    Public Shadows Sub Remove(ByVal RoundID As Int32)
        Dim nIndex As Int32 = Me.IndexOf(RoundID)
        If nIndex > -1 Then
            MyBase.RemoveAt(nIndex)
        End If
    End Sub
    Public Function Contains(ByVal RoundID As Int32) As Boolean
        Dim nIndex As Int32 = Me.IndexOf(RoundID)
        Contains = nIndex > -1
    End Function
    ''' <summary>
    ''' Returns the first index whose round has a matching TournamentRoundID, or -1 when there is
    ''' none. Every element must be a CRound, or DirectCast throws.
    ''' </summary>
    Public Shadows Function IndexOf(ByVal RoundID As Int32) As Int32
        Dim nReturnIndex As Int32 = -1
        For nIndex As Int32 = 0 To Me.Count - 1
            Dim objRound As CRound = DirectCast(Me(nIndex), CRound)
            If (objRound.TournamentRoundID = RoundID) Then
                nReturnIndex = nIndex
                Exit For
            End If
        Next
        Return nReturnIndex
    End Function
    ''' <summary>
    ''' Rounds 12 and 15 in that order give "12,15", and an empty list gives an empty string.
    ''' </summary>
    Public Function InClause() As String
        Dim objSB As New StringBuilder
        For I As Int32 = 0 To Me.Count - 1
            If objSB.Length > 0 Then
                objSB.Append(",")
            End If
            objSB.Append(CStr(DirectCast(Me(I), CRound).TournamentRoundID))
        Next
        Return objSB.ToString()
    End Function
End Class
