' Indexes every member of every group in every wave of a pairing by a single numeric ID, so a
' member or its group can be found without walking the waves again. The index is built once in the
' constructor and does not follow later changes to the pairing.
Imports System.Collections
Imports GARMEREX.TPP.BusinessLayer

Public Class CPairingGroupFindByMemberID
    Private m_objHashMember As New Hashtable

    Public Sub New(ByVal objPairing As CPairing)
        Dim objWaves As CPairingWaves = objPairing.Waves
        Dim objGroups As CPairingGroups
        Dim objWave As CPairingWave
        Dim objGroup As CPairingGroup
        Dim objMembers As CPairingGroupMembers
        Dim objMember As CPairingGroupMember
        Dim nMemberID As Integer

        For Each objWave In objWaves
            objGroups = objWave.Groups
            For Each objGroup In objGroups
                objMembers = objGroup.Members
                For Each objMember In objMembers
                    ' The ID is the match ID when positive, otherwise the tournament player ID
                    ' when positive, otherwise the team ID. All three kinds share one key space,
                    ' so a match ID of 12 and another member's player ID of 12 collide.
                    If objMember.MatchID > 0 Then
                        nMemberID = objMember.MatchID
                    ElseIf objMember.TournamentPlayerID > 0 Then
                        nMemberID = objMember.TournamentPlayerID
                    Else
                        nMemberID = objMember.TeamID
                    End If
                    ' When two members resolve to the same ID, such as two with TeamID 0,
                    ' the first one found keeps the ID.
                    If Not m_objHashMember.ContainsKey(nMemberID) Then
                        m_objHashMember.Add(nMemberID, objMember)
                    End If
                Next objMember
            Next objGroup
        Next objWave
    End Sub
    Public Function FindMember(ByVal nID As Integer) As CPairingGroupMember
        If m_objHashMember.ContainsKey(nID) Then
            Return CType(m_objHashMember.Item(nID), CPairingGroupMember)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when no member has that ID.
    ''' </summary>
    Public Function FindGroup(ByVal nID As Integer) As CPairingGroup
        Dim objMember As CPairingGroupMember = Me.FindMember(nID)
        If Not objMember Is Nothing Then
            Return objMember.Group
        End If
    End Function
End Class
