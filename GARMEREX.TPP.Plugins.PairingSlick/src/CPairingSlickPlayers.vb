' Builds a list of players who appear in the pairings of two chosen round and course combinations,
' linking each player's group member from the first with the one from the second, and supplies a
' comparer to order that list. Initialize splits all pairings into two lists by round and course
' ID, then walks every member of the first list. Individual entries are looked up directly in the
' second list, while team entries are expanded so each team member is looked up separately. Each
' CPairingSlickPlayer record holds both group members plus the team position, and the comparer
' sorts on these. The enums at the end define choices for detail, name and number display.
Imports System.Collections.Generic
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities

Public Class CPairingSlickPlayers
  Inherits GARMEREXCollection
  Implements ICloneable
  Public Sub New()

    MyBase.New()

  End Sub
  ''' <summary>
  ''' The collection is not cleared here, so calling Initialize again appends a second set of
  ''' records.
  ''' </summary>
  Public Sub Initialize(ByVal objPairings As CPairings, ByVal objRounds As CTournamentRounds, ByVal nRound1 As Integer, ByVal nCourseID1 As Integer, ByVal nRound2 As Integer, ByVal nCourseID2 As Integer)

    GetSlickData(objPairings, objRounds, nRound1, nCourseID1, nRound2, nCourseID2)

  End Sub
  ''' <summary>
  ''' Returns the first group member in the given pairings that covers the player: either a
  ''' Players-type entry with the same tournament player ID, or a team entry whose team contains
  ''' that player. Returns Nothing when nothing matches.
  ''' </summary>
  Private Function PairingFindRound(ByVal objArrayRound As ArrayList, ByVal nTournamentPlayerID As Integer) As CPairingGroupMember

    For Each objPairing As CPairing In objArrayRound

      For Each objWave As CPairingWave In objPairing.Waves()

        For Each objGroup As CPairingGroup In objWave.Groups

          For Each objORPGM As CPairingGroupMember In objGroup.Members

            If (objORPGM.TournamentPlayerID > 0) AndAlso (objPairing.Type = TPPPairingTypes.Players) Then
              ' Continue For moves on to the next member, so an individual entry for a different
              ' player does not end the search.
              If Not (objORPGM.TournamentPlayerID = nTournamentPlayerID) Then Continue For

              Return objORPGM
            ElseIf objORPGM.TeamID > 0 Then
              ' Team entries match whatever the pairing type, so a player who plays in a team in
              ' the second round maps to that team's group member.
              Dim objTeamMember As CTeamMember = objORPGM.Team.Members.Find(nTournamentPlayerID, TPPTeamMemberFind.TournamentPlayerID)

              If Not (objTeamMember Is Nothing) Then
                Return objORPGM
              End If
            End If

          Next

        Next

      Next

    Next

    Return Nothing

  End Function
  Private Sub GetSlickData(ByVal objPairings As CPairings, ByVal objRounds As CTournamentRounds, ByVal nRound1 As Integer, ByVal nCourseID1 As Integer, ByVal nRound2 As Integer, ByVal nCourseID2 As Integer)

    Dim objArrayRound As New ArrayList
    Dim objArrayRound2 As New ArrayList

    ' When both round and course pairs are equal, a pairing is added to both lists.
    For Each objPairing As CPairing In objPairings
      If (objPairing.TournamentRound.TournamentRoundID = nRound1) AndAlso (objPairing.TournamentCourse.TournamentCourseID = nCourseID1) Then
        objArrayRound.Add(objPairing)
      End If
      If (objPairing.TournamentRound.TournamentRoundID = nRound2) AndAlso (objPairing.TournamentCourse.TournamentCourseID = nCourseID2) Then
        objArrayRound2.Add(objPairing)
      End If
    Next

    ' A record is made only for a first-round player who is also found in the second round.
    ' Records are added in first-round pairing, wave, group and member order.
    For Each objPairing As CPairing In objArrayRound

      For Each objWave As CPairingWave In objPairing.Waves()

        For Each objGroup As CPairingGroup In objWave.Groups

          For Each objPGM As CPairingGroupMember In objGroup.Members

            If (objPGM.TournamentPlayerID > 0) AndAlso (objPairing.Type = TPPPairingTypes.Players) Then

              Dim objORPGM As CPairingGroupMember = PairingFindRound(objArrayRound2, objPGM.TournamentPlayerID)

              If objORPGM IsNot Nothing Then

                ' Individual entries get team position 0.
                Me.Add(New CPairingSlickPlayer(objPGM.TournamentPlayer, objPGM, objORPGM, 0))

              End If

            ElseIf objPGM.TeamID > 0 Then

              For Each objTM As CTeamMember In objPGM.Team.Members

                ' Team slots with no member assigned are skipped.
                If objTM.Member Is Nothing Then Continue For

                Dim objORPGM As CPairingGroupMember = PairingFindRound(objArrayRound2, objTM.Member.TournamentPlayerID)

                If objORPGM IsNot Nothing Then

                  ' Every member of a team shares the same first-round group member objPGM. They
                  ' therefore tie on every Pairing-sort key except TeamPosition.
                  Me.Add(New CPairingSlickPlayer(objTM.Member, objPGM, objORPGM, objTM.Position))

                End If

              Next

            End If

          Next

        Next

      Next

    Next

  End Sub
  ''' <summary>
  ''' The new collection holds the same CPairingSlickPlayer objects, so changing a record's fields
  ''' through the clone also changes the original.
  ''' </summary>
  Public Function Clone() As Object Implements System.ICloneable.Clone

    Dim objPairingsSlickPlayers As New CPairingSlickPlayers

    For Each objPairingSlickPlayer As CPairingSlickPlayer In Me

      objPairingsSlickPlayers.Add(objPairingSlickPlayer)

    Next

    Return objPairingsSlickPlayers

  End Function
  ''' <summary>
  ''' Merge ignores Nothing and appends every record of the other collection with no duplicate check
  ''' of its own.
  ''' </summary>
  Public Sub Merge(ByVal objOther As CPairingSlickPlayers)

    If objOther Is Nothing = False Then

      For Each objRecord As CPairingSlickPlayer In objOther
        Me.Add(objRecord)
      Next

    End If

  End Sub
End Class
''' <summary>
''' Holds one player together with that player's group members from both rounds. PairingPosition is
''' not set by the constructor and starts at 0.
''' </summary>
Class CPairingSlickPlayer
  Public Player As CTournamentPlayer
  Public PairingGroupMemberRound1 As CPairingGroupMember
  Public PairingGroupMemberRound2 As CPairingGroupMember
  Public TeamPosition As Integer
  Public PairingPosition As Integer
  Public Sub New(ByVal objPlayer As CTournamentPlayer, ByVal objPGM1 As CPairingGroupMember, ByVal objPGM2 As CPairingGroupMember, ByVal nTeamPosition As Integer)

    Me.Player = objPlayer
    Me.PairingGroupMemberRound1 = objPGM1
    Me.PairingGroupMemberRound2 = objPGM2
    Me.TeamPosition = nTeamPosition

  End Sub
End Class
Class CPairingSlickPlayerSort
  Implements IComparer
  Public Enum SortOptions As Integer
    Pairing = 0
    Alpha = 1
  End Enum
  Private m_nSort As SortOptions
  Public Sub New(ByVal nMethod As SortOptions)
    m_nSort = nMethod
  End Sub
  ''' <summary>
  ''' Alpha orders players by last, first and middle name, then by tournament player ID. Pairing
  ''' uses only the first-round group member, ordering by wave, tee, tee display, time, group number
  ''' and position in the group, then by team position. For example, two members of one team in the
  ''' same group tie up to Position, so the member with TeamPosition 1 sorts before the one with 2.
  ''' </summary>
  Public Overloads Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

    Dim objXPlayer As CPairingSlickPlayer = DirectCast(x, CPairingSlickPlayer)
    Dim objYPlayer As CPairingSlickPlayer = DirectCast(y, CPairingSlickPlayer)

    ' If m_nSort holds neither option, no Case runs and the function returns the default value 0,
    ' so every pair compares equal.
    Select Case m_nSort

      Case SortOptions.Alpha

        Dim nResultA As Integer = objXPlayer.Player.LastName.CompareTo(objYPlayer.Player.LastName)
        If nResultA = 0 Then nResultA = objXPlayer.Player.FirstName.CompareTo(objYPlayer.Player.FirstName)
        If nResultA = 0 Then nResultA = objXPlayer.Player.MiddleName.CompareTo(objYPlayer.Player.MiddleName)
        If nResultA = 0 Then nResultA = objXPlayer.Player.TournamentPlayerID.CompareTo(objYPlayer.Player.TournamentPlayerID)
        Return nResultA

      Case SortOptions.Pairing

        Dim nResult As Integer

        Dim objXPGM As CPairingGroupMember = objXPlayer.PairingGroupMemberRound1
        Dim objYPGM As CPairingGroupMember = objYPlayer.PairingGroupMemberRound1

        nResult = objXPGM.Group.Wave.Wave.CompareTo(objYPGM.Group.Wave.Wave)
        If nResult = 0 Then nResult = objXPGM.Group.Tee.CompareTo(objYPGM.Group.Tee)
        If nResult = 0 Then nResult = objXPGM.Group.TeeDisplay.CompareTo(objYPGM.Group.TeeDisplay)
        If nResult = 0 Then nResult = objXPGM.Group.Time.CompareTo(objYPGM.Group.Time)
        If nResult = 0 Then nResult = objXPGM.Group.GroupNumber.CompareTo(objYPGM.Group.GroupNumber)
        If nResult = 0 Then nResult = objXPGM.Position.CompareTo(objYPGM.Position)
        If nResult = 0 Then nResult = objXPlayer.TeamPosition.CompareTo(objYPlayer.TeamPosition)
        Return nResult

    End Select

  End Function
End Class
'
' Note: Don't change the TPPPairingSlickDetail numbers because these get stored in config file.
'
Public Enum TPPPairingSlickDetail As Integer
  <System.ComponentModel.Description("<None>")> None = 0
  <System.ComponentModel.Description("Club Name")> ClubName = 1
  <System.ComponentModel.Description("City")> City = 2
  <System.ComponentModel.Description("State")> State = 3
  <System.ComponentModel.Description("State (AP)")> StateAP = 4
  <System.ComponentModel.Description("City, State")> CityState = 5
  <System.ComponentModel.Description("City, State (AP)")> CityStateAP = 6
End Enum
''' <summary>
''' Unlike TPPPairingSlickDetail, this enum has no None entry, and its values start at FirstLast =
''' 0.
''' </summary>
Public Enum TPPPairingSlickName As Integer
  <System.ComponentModel.Description("First, Last")> FirstLast = 0
  <System.ComponentModel.Description("Last, First")> LastFirst = 1
  <System.ComponentModel.Description("Last, First Initial")> LastFirstInitial = 2
  <System.ComponentModel.Description("Last Name")> LastOnly = 3
End Enum
''' <summary>
''' Values 2 through 5 are SortSequence1 to SortSequence4, in order.
''' </summary>
Public Enum TPPPairingSlickNumber As Integer
  <System.ComponentModel.Description("Entry Number")> EntryNumber = 0
  <System.ComponentModel.Description("Pairing Position")> PairingPosition = 1
  <System.ComponentModel.Description("Sort Sequence 1")> SortSequence1 = 2
  <System.ComponentModel.Description("Sort Sequence 2")> SortSequence2 = 3
  <System.ComponentModel.Description("Sort Sequence 3")> SortSequence3 = 4
  <System.ComponentModel.Description("Sort Sequence 4")> SortSequence4 = 5
End Enum
