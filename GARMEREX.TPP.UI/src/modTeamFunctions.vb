' Team helpers for the UI: remembering the last team group used in the current tournament through
' a stored preference, filling the team-method combo box with the choices allowed in a given
' context, and building unique names for team groups and teams. A team rename is supported by
' moving any clashing team to a temporary name built from its group and team IDs, which frees the
' wanted name. Most helpers read the current tournament, so one must be open.
Option Strict On
Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Controls

Module modTeamFunctions
    Private Const mc_szTeamGroupDefault As String = "TeamGroup"
    Private Const mc_szTeamGroupID As String = "TeamGroupID"
    Public Const gc_szTeamNamePrefix As String = "Team "
    Private Const mc_szTeamGroupDefaultName As String = "Teams"
    Private Const mc_szTemporaryTeamName As String = "<<TempTeam_{0}_{1}>>"

    ''' <summary>
    ''' Kept as one integer preference for the current tournament under the TeamGroup section and
    ''' TeamGroupID key; -1 means nothing has been stored yet.
    ''' </summary>
    Public Property TeamGroupIDLastUsed() As Integer
        Get
            Dim objPreferences As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szTeamGroupDefault, mc_szTeamGroupID, Nothing, False)
            If objPreferences.Count >= 1 Then
                Return objPreferences(0).ValueInteger
            Else
                Return -1
            End If
        End Get
        Set(ByVal Value As Integer)
            Dim objPreferences As New TPPPreferences(g_objTournament.TournamentID, 0, mc_szTeamGroupDefault, mc_szTeamGroupID, Nothing, False)
            ' The first save adds the preference row and later saves change it in place; Update
            ' saves it in either case.
            If objPreferences.Count = 0 Then
                objPreferences.Add(g_objTournament.TournamentID, 0, mc_szTeamGroupDefault, mc_szTeamGroupID, Nothing, Nothing, Nothing, Value, 0D)
            Else
                objPreferences(0).ValueInteger = Value
            End If
            objPreferences.Update()
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the list and keeps the current selection where it is still offered; each item's
    ''' value is the enum name. Secondary or management use hides ABCD, Random, Manual and Rapid
    ''' Team Entry. Secondary use also hides Club Name, State, School and Flight Seed, and Flight
    ''' Seed also needs a flight group. Gross and net sums appear only once the tournament has
    ''' scored rounds, and the two wheel methods only when bWheel is set.
    ''' </summary>
    Public Sub PopulateTeamMethodCombo(ByVal cbo As GARMEREXComboBox, ByVal bSecondary As Boolean, ByVal bManagement As Boolean, Optional ByVal objFlightGroup As CFlightGroup = Nothing, Optional ByVal bWheel As Boolean = False)
        Dim szValue As String

        With cbo
            .BeginUpdate()
            szValue = .Value
            .Items.Clear()
            .AddItem("Entry Number", TPPTeamMethod.EntryNumber.ToString())
            If Not bSecondary AndAlso Not bManagement Then .AddItem("ABCD", TPPTeamMethod.ABCD.ToString())
            .AddItem("Course Handicap", TPPTeamMethod.CourseHandicap.ToString())
            .AddItem("Handicap Index", TPPTeamMethod.HandicapIndex.ToString())
            If Not bSecondary AndAlso Not bManagement Then .AddItem("Random", TPPTeamMethod.Random.ToString())
            If Not bSecondary AndAlso Not bManagement Then
                .AddItem("Manual", TPPTeamMethod.Manual.ToString())
                .AddItem("Rapid Team Entry", TPPTeamMethod.RapidEntry.ToString())
            End If
            If Not bSecondary Then
                .AddItem("Club Name", TPPTeamMethod.Club.ToString())
                .AddItem("State", TPPTeamMethod.State.ToString())
                .AddItem("School", TPPTeamMethod.School.ToString())
            End If
            .AddItem("Age", TPPTeamMethod.Age.ToString())
            If Not bSecondary Then
                If Not objFlightGroup Is Nothing Then .AddItem("Flight Seed", TPPTeamMethod.FlightSeed.ToString())
            End If
            If RoundsDoesScoringExist() Then
                .AddItem("Sum of Gross Score", TPPTeamMethod.Gross.ToString())
                .AddItem("Sum of Net Score", TPPTeamMethod.Net.ToString())
            End If
            If bWheel Then
                .AddItem("Member/Multiple Guests", TPPTeamMethod.MemberMultipleGuests.ToString())
                .AddItem("Wheel", TPPTeamMethod.Wheel.ToString())
            End If
            .AddItem("Numeric Sort Sequence 1", TPPTeamMethod.SortSequence1.ToString())
            .AddItem("Numeric Sort Sequence 2", TPPTeamMethod.SortSequence2.ToString())
            .AddItem("Numeric Sort Sequence 3", TPPTeamMethod.SortSequence3.ToString())
            .AddItem("Numeric Sort Sequence 4", TPPTeamMethod.SortSequence4.ToString())
            .AddItem("Alpha Sort Sequence 1", TPPTeamMethod.SortSequenceAlpha1.ToString())
            .AddItem("Alpha Sort Sequence 2", TPPTeamMethod.SortSequenceAlpha2.ToString())
            ' If the old value is not in the new list, the first item is selected instead.
            .Value = szValue
            If .SelectedIndex < 0 Then .SelectedIndex = 0
            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Tries "Teams", then "Teams2", "Teams3" and so on until Find returns Nothing; with "Teams"
    ''' and "Teams2" taken it returns "Teams3".
    ''' </summary>
    Public Function TeamGroupUniqueName(ByVal m_objTeamGroups As CTeamGroups) As String
        Dim szName As String = mc_szTeamGroupDefaultName
        Dim nCount As Integer = 2

        Do While Not m_objTeamGroups.Find(szName) Is Nothing
            szName = mc_szTeamGroupDefaultName
            szName &= CStr(nCount)
            nCount += 1
        Loop

        Return szName
    End Function

    Public Function GenerateUniqueTeamName(ByVal nPosition As Integer, ByVal objCache As CGroupCache) As String
        Return GenerateUniqueName(nPosition, objCache, gc_szTeamNamePrefix)
    End Function

    ''' <summary>
    ''' If another team already holds szNewName, that team is renamed to a temporary name and saved
    ''' so the name becomes free; team 42 in group 7 becomes "&lt;&lt;TempTeam_7_42&gt;&gt;". The
    ''' excluded team is never renamed, so giving a team its own name changes nothing. Returns True
    ''' only when a rename took place.
    ''' </summary>
    Public Function SetTemporaryTeamNameIfNeeded(ByVal objTeams As CTeams, ByVal szNewName As String, ByVal objExcludeTeam As CTeam) As Boolean
        Dim objTeam As CTeam = objTeams.Find(szNewName)

        If Not objTeam Is Nothing Then
            If objExcludeTeam Is Nothing OrElse objTeam.TeamID <> objExcludeTeam.TeamID Then
                objTeam.Name = String.Format(mc_szTemporaryTeamName, objTeam.TeamGroup.TeamGroupID, objTeam.TeamID)
                objTeam.Update(False)
                SetTemporaryTeamNameIfNeeded = True
            End If
        End If
    End Function
End Module
