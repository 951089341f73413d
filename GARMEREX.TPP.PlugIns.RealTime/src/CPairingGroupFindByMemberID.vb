' Indexes the members of every group in every wave of a pairing by one integer ID, filled once in
' the constructor, so that members and their groups can be found without rescanning the pairing.
' Later changes to the pairing do not reach the table.
Imports GARMEREX.TPP.BusinessLayer

Public Class CPairingGroupFindByMemberID
    Private m_objHashMember As Hashtable

    Public Sub New(ByVal objPairing As CPairing)
        m_objHashMember = New Hashtable
        Dim objWaves As CPairingWaves = objPairing.Waves
        Dim objGroups As CPairingGroups
        Dim objWave As CPairingWave
        Dim objGroup As CPairingGroup
        Dim objGroupMembers As CPairingGroupMembers
        Dim nID As Integer
        Dim objMember As CPairingGroupMember
        For Each objWave In objWaves
            objGroups = objWave.Groups
            For Each objGroup In objGroups
                objGroupMembers = objGroup.Members
                For Each objMember In objGroupMembers
                    ' The key is the match ID if positive, else the tournament player ID if
                    ' positive, else the team ID. For example, MatchID 0 and TournamentPlayerID 12
                    ' give key 12.
                    If objMember.MatchID > 0 Then
                        nID = objMember.MatchID
                    ElseIf objMember.TournamentPlayerID > 0 Then
                        nID = objMember.TournamentPlayerID
                    Else
                        nID = objMember.TeamID
                    End If
                    ' When two members resolve to one ID, the first one found keeps it.
                    If Not m_objHashMember.ContainsKey(nID) Then
                        m_objHashMember.Add(nID, objMember)
                    End If
                Next
            Next
        Next
    End Sub

    Public Function FindMember(ByVal nID As Integer) As CPairingGroupMember
        ' An unknown ID returns Nothing rather than throwing.
        If m_objHashMember.ContainsKey(nID) Then
            Return CType(m_objHashMember.Item(nID), CPairingGroupMember)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' When no member has the ID, this returns Nothing, because control falls out of the function
    ''' without a Return.
    ''' </summary>
    Public Function FindGroup(ByVal nID As Integer) As CPairingGroup
        Dim objMember As CPairingGroupMember = Me.FindMember(nID)
        If Not objMember Is Nothing Then
            Return objMember.Group
        End If
    End Function

End Class
