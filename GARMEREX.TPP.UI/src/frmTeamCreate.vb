' Provides the dialog that creates, re-creates or removes a tournament's team groups: the user
' picks an existing group or "<New>", a creation method, sub-method, size, flight group, round and
' option checkboxes. SetupForm loads the tournament's sorted team and flight groups into the
' combos and restores the last used group. After that, control runs through the change handlers.
' Selecting a group loads its stored settings through SetupScreenBasedOnTeamGroup, and method
' changes enable or disable controls through SetupScreenBasedOnMethod. Every edit ends in
' EnableOK, which gates the OK button. OK calls CreateTeams, which adds or overwrites the selected
' group and then builds teams or opens a management dialog; m_bAdvanced decides which controls are
' visible and how tall the form is.
Option Explicit On
Option Strict On
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports System.Text
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls
Public Class frmTeamCreate

    ''' <summary>
    ''' Team groups of the current tournament, sorted once in SetupForm; combo items, Find lookups
    ''' and removal all go through this collection, so it must be assigned before SetAdvancedFlag or
    ''' PopulateTeamGroups run.
    ''' </summary>
    Private m_objTeamGroups As CTeamGroups
    ''' <summary>
    ''' Sorted flight groups of the tournament; cboFlightGroup items carry their IDs and
    ''' GetFlightGroup resolves the selected ID back through Find here.
    ''' </summary>
    Private m_objFlightGroups As CFlightGroups
    ''' <summary>
    ''' The group selected in cboTeamGroup, or Nothing while "&lt;New&gt;" (value -1) is selected;
    ''' the team group change handler keeps it in step and CreateTeams assigns it when a new group
    ''' is added.
    ''' </summary>
    Private m_objTeamGroup As CTeamGroup
    Private m_objRounds As CTournamentRounds
    ''' <summary>
    ''' Whether the advanced controls are shown; set by SetAdvancedFlag from the global preference
    ''' or the group count, and flipped by cmdAdvanced_Click.
    ''' </summary>
    Private m_bAdvanced As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' SetupForm fills controls created by InitializeComponent, so it has to follow that call.
        SetupForm()
    End Sub

    Private Sub PopulateTeamGroups()
        With Me.cboTeamGroup
            .BeginUpdate()
            ' The current value is kept so the same group stays selected after the rebuild, for
            ' example after a rename from cmdRename_Click.
            Dim szValue As String = .Value

            .Items.Clear()
            ' The value -1 marks "create a new group"; RemoveTeams, EnableOK and the team group
            ' change handler all test for it.
            .AddItem("<New>", (-1).ToString())
            Dim objTeamGroup As CTeamGroup
            For Each objTeamGroup In Me.m_objTeamGroups
                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString())
            Next

            ' When the remembered value is no longer listed (on the first fill or after its group
            ' is gone) the selection falls back to "<New>" at index 0.
            If .FindItem(szValue) Is Nothing Then
                .SelectedIndex = 0
            Else
                .Value = szValue
            End If
            .EndUpdate()
        End With
    End Sub
    Public Sub PopulateTeamMemberSortCombo()
        Me.cboTeamMemberSort.BeginUpdate()
        ' The selected sort is remembered so rebuilding the list keeps the user's choice.
        Dim szValue As String = cboTeamMemberSort.Value
        Me.cboTeamMemberSort.Items.Clear()
        With cboTeamMemberSort
            ' Item values are enum member names, so GetMethodEnum can parse them back into
            ' TPPTeamMethod.
            .AddItem("<Use Creation Method>", TPPTeamMethod.None.ToString())
            .AddItem("Handicap Index", TPPTeamMethod.HandicapIndex.ToString())
            .AddItem("Entry Number", TPPTeamMethod.EntryNumber.ToString())
            .AddItem("Numeric Sort Sequence 1", TPPTeamMethod.SortSequence1.ToString())
            .AddItem("Numeric Sort Sequence 2", TPPTeamMethod.SortSequence2.ToString())
            .AddItem("Numeric Sort Sequence 3", TPPTeamMethod.SortSequence3.ToString())
            .AddItem("Numeric Sort Sequence 4", TPPTeamMethod.SortSequence4.ToString())
            .AddItem("Alpha Sort Sequence 1", TPPTeamMethod.SortSequenceAlpha1.ToString())
            .AddItem("Alpha Sort Sequence 2", TPPTeamMethod.SortSequenceAlpha2.ToString())
            .AddItem("Age", TPPTeamMethod.Age.ToString())
        End With
        Me.cboTeamMemberSort.Value = szValue
        ' When restoring the old value selects nothing, the first entry, "<Use Creation Method>",
        ' is chosen.
        If cboTeamMemberSort.SelectedIndex < 0 Then cboTeamMemberSort.SelectedIndex = 0
        Me.cboTeamMemberSort.EndUpdate()
    End Sub
    Public Sub SetupForm()
        SetWaitCursor(True)
        ' Team groups are assigned and sorted before SetAdvancedFlag, because that method reads
        ' their Count.
        Me.m_objTeamGroups = g_objTournament.TeamGroups
        Me.m_objTeamGroups.Sort(New CTeamGroupSort)
        SetAdvancedFlag()
        PopulateTeamGroups()

        Me.m_objFlightGroups = g_objTournament.FlightGroups
        Me.m_objFlightGroups.Sort(New CFlightGroupSort)
        Dim objFlightGroup As CFlightGroup
        With Me.cboFlightGroup
            .AddItem("<None>", (-1).ToString())
            For Each objFlightGroup In Me.m_objFlightGroups
                .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString())
            Next

            ' SetupScreenBasedOnTeamGroup runs here while no existing group is loaded yet, which
            ' fills the new-name box with a unique suggested name.
            .SelectedIndex = 0
            SetupScreenBasedOnTeamGroup()
            ' The count includes "<None>", so more than two items means at least two real flight
            ' groups and the panel is shown. With exactly one real group it is chosen
            ' automatically and the panel hidden; with none, "<None>" stays selected. Example:
            ' flight groups A and B give three items and a visible panel.
            Dim nCount As Integer = .Items.Count
            If nCount > 2 Then
                Me.pnlFlightGroup.Visible = True
            Else
                If nCount = 2 Then
                    Me.pnlFlightGroup.Visible = False
                    Me.cboFlightGroup.SelectedIndex = 1
                Else
                    Me.pnlFlightGroup.Visible = False
                End If
            End If
        End With

        ' Both method lists are filled using the flight group currently selected, so the methods
        ' offered match it.
        objFlightGroup = GetFlightGroup(False)
        PopulateTeamMethodCombo(Me.cboMethod, False, False, objFlightGroup, True)
        PopulateTeamMethodCombo(Me.cboSubMethod, True, False, objFlightGroup, False)
        PopulateTeamMemberSortCombo()

        Me.m_objRounds = g_objTournament.Rounds
        Me.cboRound.PopulateRounds(g_objTournament, Me.m_objRounds, True, True, True, True, TPPScoringExists.AllRounds, Nothing, False, True)

        ' The last used group is restored when it still exists; otherwise advanced mode or an
        ' empty group list selects "<New>", and simple mode with groups selects the first real
        ' group at index 1.
        Dim nLastGroupID As Integer = TeamGroupIDLastUsed
        If Me.cboTeamGroup.FindItem(nLastGroupID.ToString()) Is Nothing Then
            If Me.m_bAdvanced OrElse Me.m_objTeamGroups.Count = 0 Then
                Me.cboTeamGroup.Value = (-1).ToString()
            Else
                Me.cboTeamGroup.SelectedIndex = 1
            End If
        Else
            Me.cboTeamGroup.Value = nLastGroupID.ToString()
        End If
        SetWaitCursor(False)

        ' The player/team/flight menu is set with all False here and with all True in
        ' frmTeamCreate_Closed, so the two calls bracket the time this form is open.
        g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)

        ' SetupAdvanced runs last because it reads the flight group item count and the group count
        ' to size the form.
        SetupAdvanced()
    End Sub
    Private Sub SetAdvancedFlag()
        ' The stored preference defaults to False; even when it is off, advanced mode is forced on
        ' when more than one group exists, because simple mode only ever selects the group at
        ' index 1.
        Me.m_bAdvanced = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.AdvancedFeatures, False)
        If Not Me.m_bAdvanced Then
            Me.m_bAdvanced = Me.m_objTeamGroups.Count > 1
        End If
    End Sub
    Private Sub RemoveTeams()
        Dim nGroupID As Integer = Convert.ToInt32(Me.cboTeamGroup.Value)
        ' "<New>" is selected, so there is no stored group to remove and nothing happens.
        If nGroupID = -1 Then
        Else
            Dim szGroupName As String = Me.cboTeamGroup.Text
            Dim stbMessage As New StringBuilder
            If Me.m_bAdvanced Then
                stbMessage.AppendFormat("Would you like to remove the {0} team group?", szGroupName)
            Else
                stbMessage.Append("Would you like to remove the teams?")
            End If
            stbMessage.Append(ControlChars.CrLf)
            stbMessage.Append(ControlChars.CrLf)
            stbMessage.Append("Please Note: If Pairings or Flights were created using the Teams you are removing, those Pairings or Flights will also be removed.")


            ' The question names the group only in advanced mode, where several groups can exist.
            Dim nResponse As DialogResult = MessageBox.Show(stbMessage.ToString(), "Tournament Pairing Program", _
                MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If nResponse = DialogResult.Yes Then
                SetWaitCursor(True)
                ' The group is removed from the collection first, then from the combo, and "<New>"
                ' is selected before the layout is recomputed.
                Me.m_objTeamGroups.Remove(nGroupID)
                Me.cboTeamGroup.RemoveItem(nGroupID.ToString())
                Me.cboTeamGroup.SelectedIndex = 0
                ' The group count has just dropped, so the advanced flag is recomputed; going from
                ' two groups to one can return to simple mode unless the preference is on, and
                ' SetupAdvanced then relays out the form.
                SetAdvancedFlag()
                SetupAdvanced()
                SetWaitCursor(False)

                MessageBox.Show("The teams have been removed.", "Tournament Pairing Program", _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub
    Private Sub SetupAdvanced()
        ' Toggling is only allowed with at most one group, since with more SetAdvancedFlag forces
        ' advanced mode regardless.
        Me.cmdAdvanced.Enabled = Me.m_objTeamGroups.Count <= 1

        ' The form height is built from its parts: the checkbox panel, the non-client border
        ' (Height minus ClientSize.Height), the buttons, the flight group panel only when it is
        ' shown (same rule of more than two items as in SetupForm), and the round panel.
        Dim nHeight As Integer = Me.pnlCheckbox.Height + Me.Height - Me.ClientSize.Height + Me.pnlButtons.Height
        If Me.cboFlightGroup.Items.Count > 2 Then nHeight += Me.pnlFlightGroup.Height
        nHeight += Me.pnlRound.Height
        Me.pnlAdvanced.Visible = Me.m_bAdvanced
        Me.cmdRename.Visible = Me.m_bAdvanced
        Me.lblTeamMember.Visible = Me.m_bAdvanced
        Me.cboTeamMemberSort.Visible = Me.m_bAdvanced
        If Me.m_bAdvanced Then
            nHeight += Me.pnlAdvanced.Height
            ' In advanced mode the detail panel ends at the bottom of the team member sort combo;
            ' in simple mode it ends at the sub-method combo because the sort controls are hidden.
            Me.pnlDetail.Height = Me.cboTeamMemberSort.Top + Me.cboTeamMemberSort.Height
            Me.cmdAdvanced.Text = "Hide Advanced"
        Else
            Me.pnlDetail.Height = Me.cboSubMethod.Top + Me.cboSubMethod.Height
            ' A hidden sort setting is reset to None so it cannot reach CreateTeams, and simple
            ' mode selects the first real group when any exist.
            Me.cboTeamMemberSort.Value = TPPTeamMethod.None.ToString()
            If Me.m_objTeamGroups.Count > 0 Then Me.cboTeamGroup.SelectedIndex = 1
            Me.cmdAdvanced.Text = "Show Advanced"
        End If
        nHeight += Me.pnlDetail.Height
        Me.Height = nHeight

        Me.FormSizeChanged(Me, Nothing)
    End Sub
    ''' <summary>
    ''' Each flag starts at a default, the Select Case overrides it for the chosen method, and then
    ''' all controls are enabled or disabled in one pass at the end.
    ''' </summary>
    Private Sub SetupScreenBasedOnMethod()
        Dim bEnableGender, _
            bEnableTeamGroup, _
            bEnableGroupOrMixedTeams, _
            bEnableSubMethod, _
            bEnableTeamByFlight, _
            bEnableRoundScoreTieWithCount, _
            bEnableMethodName, _
            bEnableEntry, _
            bEnableOnlyPopulated, _
            bEnableTeamMemberSort, _
            bEnableRound, _
            bEnableMethodSize As Boolean
        Dim nMethod As TPPTeamMethod = GetMethodEnum(Me.cboMethod.Value)
        bEnableGender = True
        ' Grouping by flight is only offered when at least one real flight group follows "<None>".
        bEnableGroupOrMixedTeams = Me.cboFlightGroup.Items.Count > 1
        bEnableTeamByFlight = True
        bEnableSubMethod = True
        bEnableRoundScoreTieWithCount = False
        bEnableMethodName = False
        bEnableEntry = False
        bEnableOnlyPopulated = False
        bEnableTeamGroup = True
        bEnableRound = False
        bEnableMethodSize = True
        bEnableTeamMemberSort = True

        ' The label is reset on every call because one method below borrows this checkbox under
        ' another caption.
        Me.chkGroupByGender.Text = "Group by Gender:"
        Select Case nMethod
            ' These methods keep every default.
            Case TPPTeamMethod.CourseHandicap, TPPTeamMethod.HandicapIndex, TPPTeamMethod.EntryNumber, TPPTeamMethod.SortSequence1, _
                    TPPTeamMethod.SortSequence2, TPPTeamMethod.SortSequence3, TPPTeamMethod.SortSequence4, _
                    TPPTeamMethod.SortSequenceAlpha1, TPPTeamMethod.SortSequenceAlpha2, TPPTeamMethod.Random, _
                    TPPTeamMethod.Age, TPPTeamMethod.FlightLetterWithinTeam, TPPTeamMethod.RoundNumericSortSequenceTie, TPPTeamMethod.RoundAlphaSortSequenceTie
                '* do nothing
            Case TPPTeamMethod.RoundScoresTiesWithoutTeam
                bEnableMethodName = False
                bEnableGender = True
                bEnableGroupOrMixedTeams = False
                bEnableTeamByFlight = False
                bEnableSubMethod = False
                bEnableRoundScoreTieWithCount = False
                bEnableEntry = False
                bEnableOnlyPopulated = False
                bEnableTeamGroup = False
                ' For this method the gender checkbox is relabelled and used for the "A"
                ' combinations option instead.
                Me.chkGroupByGender.Text = """A"" Combinations Only:"
                bEnableRound = True
                bEnableTeamMemberSort = False
            Case TPPTeamMethod.RoundScoresTiesWithTeam
                bEnableMethodName = False
                bEnableGender = False
                bEnableGroupOrMixedTeams = False
                bEnableTeamByFlight = False
                bEnableSubMethod = False
                bEnableRoundScoreTieWithCount = False
                bEnableOnlyPopulated = False
                bEnableTeamGroup = False
                bEnableRound = True
                bEnableMethodSize = False
                bEnableTeamMemberSort = False
                ' This method always uses teams of two; the size is forced to "2" and its box
                ' disabled.
                Me.txtSize.Text = "2"
            Case TPPTeamMethod.NumericSortSequenceGroup, TPPTeamMethod.AlphaSortSequenceGroup
                bEnableMethodName = True
                bEnableEntry = True
                bEnableOnlyPopulated = True
                ' For the group-by-sort-sequence methods these three options are checked again
                ' whenever this method is reapplied, which also happens from the sub-method and
                ' chkTeamSeparately handlers.
                Me.chkOnlyPopulated.Checked = True
                Me.chkTeamName.Checked = True
                Me.chkEntryNumber.Checked = True
            Case TPPTeamMethod.RoundScoresTiesByCount
                bEnableRoundScoreTieWithCount = True
                bEnableTeamMemberSort = False
                ' An empty count is set to "0" because EnableOK requires text in this box for this
                ' method.
                If Me.txtABCDRandomization.Text Is Nothing OrElse Me.txtABCDRandomization.Text.Length = 0 Then
                    Me.txtABCDRandomization.Text = "0"
                End If
            Case TPPTeamMethod.None
                bEnableTeamGroup = False
                bEnableGender = False
                bEnableGroupOrMixedTeams = False
                bEnableTeamByFlight = False
                bEnableSubMethod = False
                bEnableTeamMemberSort = False
        End Select
        Me.lblSubMethod.Enabled = bEnableSubMethod
        Me.cboSubMethod.Enabled = bEnableSubMethod
        Me.lblABCDRandomization.Enabled = bEnableRoundScoreTieWithCount
        Me.txtABCDRandomization.Enabled = bEnableRoundScoreTieWithCount
        Me.chkGroupByGender.Enabled = bEnableGender
        Me.lblFlightGroup.Enabled = bEnableTeamGroup
        Me.cboFlightGroup.Enabled = bEnableTeamGroup
        Me.chkTeamSeparately.Enabled = bEnableGroupOrMixedTeams
        Me.chkTeamName.Enabled = bEnableMethodName
        Me.chkMixedTeams.Enabled = bEnableTeamByFlight
        Me.chkEntryNumber.Enabled = bEnableEntry
        Me.chkOnlyPopulated.Enabled = bEnableOnlyPopulated
        Me.pnlRound.Enabled = bEnableRound
        Me.txtSize.Enabled = bEnableMethodSize
        Me.lblTeamMember.Enabled = bEnableTeamMemberSort
        Me.cboTeamMemberSort.Enabled = bEnableTeamMemberSort
        ' A disabled sort combo is reset to None so CreateTeams never receives a sort the user
        ' cannot see or change.
        If Not bEnableTeamMemberSort Then
            Me.cboTeamMemberSort.Value = TPPTeamMethod.None.ToString()
        End If
    End Sub
    Private Sub SetupScreenBasedOnTeamGroup()
        If Me.m_objTeamGroup Is Nothing Then
            ' A suggested unique name is only filled in when the box is empty, so a name the user
            ' typed is kept.
            If Me.txtTeamGroupNew.Text Is Nothing OrElse Me.txtTeamGroupNew.Text.Length = 0 Then
                Me.txtTeamGroupNew.Text = TeamGroupUniqueName(Me.m_objTeamGroups)
            End If
        Else
            Dim objTeamGroup As CTeamGroup = Me.m_objTeamGroup
            ' Every stored setting of the selected group is copied into the controls so they show
            ' what the group was built with.
            Me.cboMethod.Value = objTeamGroup.Method.ToString()
            Me.txtSize.Text = objTeamGroup.Size.ToString()
            Me.cboSubMethod.Value = objTeamGroup.SubMethod.ToString()
            Me.txtABCDRandomization.Text = objTeamGroup.ABCDRandomization.ToString()
            Me.chkEntryNumber.Checked = objTeamGroup.PlayerEntryNumberAsOrder
            Me.chkGroupByGender.Checked = objTeamGroup.GroupByGender
            Me.chkMixedTeams.Checked = objTeamGroup.MixedTeams
            Me.chkOnlyPopulated.Checked = objTeamGroup.OnlyMethodPopulated
            Me.chkTeamName.Checked = objTeamGroup.MethodValueAsName
            Me.cboTeamMemberSort.Value = objTeamGroup.TeamMemberSort.ToString()
            ' Only the two round-score methods keep a round; the first entry of the round list is
            ' shown.
            If objTeamGroup.Method = TPPTeamMethod.RoundScoresTiesWithoutTeam OrElse objTeamGroup.Method = TPPTeamMethod.RoundScoresTiesWithTeam Then
                Dim objRoundList As CTeamGroupRounds = objTeamGroup.RoundList
                If Not objRoundList Is Nothing AndAlso objRoundList.Count > 0 Then
                    Me.cboRound.SetRound(objRoundList(0).Round)
                End If
            End If

            ' A flight group ID of 0 means none is stored; an ID no longer in the combo also maps
            ' to "<None>" (-1).
            If objTeamGroup.FlightGroupID = 0 Then
                cboFlightGroup.Value = (-1).ToString()
            Else
                If Me.cboFlightGroup.FindItem(objTeamGroup.FlightGroupID.ToString()) Is Nothing Then
                    cboFlightGroup.Value = (-1).ToString()
                Else
                    cboFlightGroup.Value = objTeamGroup.FlightGroupID.ToString()
                End If
            End If
            objTeamGroup = Nothing
            ' The new-name box is cleared because an existing group is being edited; rename and
            ' delete are only enabled for an existing group, and name entry only for a new one.
            Me.txtTeamGroupNew.Text = Nothing
        End If

        Me.cmdRename.Enabled = (Not Me.m_objTeamGroup Is Nothing)
        Me.cmdDelete.Enabled = (Not Me.m_objTeamGroup Is Nothing)
        Me.lblTeamGroupNew.Enabled = (Me.m_objTeamGroup Is Nothing)
        Me.txtTeamGroupNew.Enabled = (Me.m_objTeamGroup Is Nothing)
    End Sub
    Private Sub frmTeamCreate_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        g_frmMain.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub
    ''' <summary>
    ''' Returns the selected flight group, or Nothing for "&lt;None&gt;" or when the combo has fewer
    ''' than two items, since objFlightGroup is then never assigned. With bHideIfUnneeded True it
    ''' also returns Nothing unless teams are split by flight or the method or sub-method is
    ''' FlightLetterWithinTeam; CreateTeams passes True, so a group only stores a flight group in
    ''' those cases.
    ''' </summary>
    Private Function GetFlightGroup(Optional ByVal bHideIfUnneeded As Boolean = False) As CFlightGroup
        Dim bGroupByFlights As Boolean
        Dim nMethod As TPPTeamMethod = GetMethodEnum(Me.cboMethod.Value), _
            nSubMethod As TPPTeamMethod = GetMethodEnum(Me.cboSubMethod.Value)

        ' A checked but disabled box counts as unchecked; the same rule is used for the checkboxes
        ' read in CreateTeams.
        bGroupByFlights = If(Me.chkTeamSeparately.Checked AndAlso Me.chkTeamSeparately.Enabled, True, False)

        Dim objFlightGroup As CFlightGroup
        If Me.cboFlightGroup.Items.Count >= 2 Then
            Dim nFlightGroupID As Integer = Convert.ToInt32(Me.cboFlightGroup.Value)
            If nFlightGroupID = -1 Then
                objFlightGroup = Nothing
            Else
                objFlightGroup = Me.m_objFlightGroups.Find(nFlightGroupID)
            End If
        End If

        If bHideIfUnneeded Then
            If bGroupByFlights OrElse nMethod = TPPTeamMethod.FlightLetterWithinTeam OrElse _
                    nSubMethod = TPPTeamMethod.FlightLetterWithinTeam Then

            Else
                Return Nothing
            End If
        End If
        Return objFlightGroup
    End Function
    ''' <summary>
    ''' Each check runs only when the previous one passed: a size above zero, the count text for
    ''' RoundScoresTiesByCount, a flight group when grouping by flights, a selected team group, and
    ''' for "&lt;New&gt;" a non-empty name that Find does not match. Example: size "4", method
    ''' Random, "&lt;New&gt;" named like an existing group leaves OK disabled.
    ''' </summary>
    Private Sub EnableOK()
        Dim bEnable As Boolean
        Dim nMethod As TPPTeamMethod = GetMethodEnum(Me.cboMethod.Value), _
            nSubMethod As TPPTeamMethod = GetMethodEnum(Me.cboSubMethod.Value)

        Dim bGroupByFlights As Boolean
        ' Grouping by flights here also counts the FlightLetterWithinTeam methods, which need a
        ' real flight group to be chosen.
        bGroupByFlights = If(nMethod = TPPTeamMethod.FlightLetterWithinTeam OrElse nSubMethod = TPPTeamMethod.FlightLetterWithinTeam _
            OrElse (Me.chkTeamSeparately.Checked AndAlso Me.chkTeamSeparately.Enabled), True, False)

        Dim nGroupID As Integer
        Dim objFlightGroup As CFlightGroup
        objFlightGroup = GetFlightGroup(False)

        bEnable = Me.txtSize.Text IsNot Nothing AndAlso Me.txtSize.Text.Length > 0
        If bEnable Then
            ' The size text must hold a whole number; Integer.Parse throws otherwise.
            Dim nSize As Integer = Integer.Parse(Me.txtSize.Text)
            bEnable = nSize > 0
        End If
        If bEnable Then
            If nMethod = TPPTeamMethod.RoundScoresTiesByCount Then
                bEnable = Not Me.txtABCDRandomization.Text Is Nothing AndAlso Me.txtABCDRandomization.Text.Length > 0
            End If
            If bEnable Then
                If bGroupByFlights Then bEnable = Not objFlightGroup Is Nothing
            End If

            If bEnable Then
                bEnable = Me.cboTeamGroup.SelectedIndex >= 0
                If bEnable Then
                    nGroupID = Integer.Parse(Me.cboTeamGroup.Value)
                    If nGroupID = -1 Then
                        bEnable = Me.txtTeamGroupNew.Text IsNot Nothing AndAlso Me.txtTeamGroupNew.Text.Length > 0
                        If bEnable Then
                            Dim objTeamGroup As CTeamGroup = Me.m_objTeamGroups.Find(Me.txtTeamGroupNew.Text)
                            bEnable = objTeamGroup Is Nothing
                        End If
                    End If
                End If
            End If

        End If

        Me.cmdOK.Enabled = bEnable
    End Sub
    ''' <summary>
    ''' Combo values are enum member names, parsed back by name; a Nothing value returns the enum's
    ''' zero value, and a name that is not a member makes Enum.Parse throw.
    ''' </summary>
    Private Function GetMethodEnum(ByVal szValue As String) As TPPTeamMethod
        Dim tpptmReturn As TPPTeamMethod
        If szValue IsNot Nothing Then
            tpptmReturn = CType([Enum].Parse(GetType(TPPTeamMethod), szValue), TPPTeamMethod)
        End If
        Return tpptmReturn
    End Function
    ''' <summary>
    ''' True when the method or sub-method is one of the two round sort-sequence tie methods, which
    ''' need score settings that CreateTeams gathers through GroupGetScoringItems.
    ''' </summary>
    Private Function ScoringRequired(ByVal nMethod As TPPTeamMethod, ByVal nSubMethod As TPPTeamMethod) As Boolean
        Dim bReturn As Boolean
        bReturn = nMethod = TPPTeamMethod.RoundAlphaSortSequenceTie Or nMethod = TPPTeamMethod.RoundNumericSortSequenceTie Or _
            nSubMethod = TPPTeamMethod.RoundNumericSortSequenceTie Or nSubMethod = TPPTeamMethod.RoundAlphaSortSequenceTie
        Return bReturn
    End Function
    ''' <summary>
    ''' Returns True when the form may close. It checks pairings for a round method, asks before
    ''' re-creating teams, reads the controls, collects scoring items, adds or updates the group,
    ''' and then builds teams or opens a management dialog.
    ''' </summary>
    Private Function CreateTeams() As Boolean
        SetWaitCursor(True)
        Dim bNewGroup As Boolean
        Dim bCheck As Boolean = True
        Dim bGroupByFlights, bMixedTeams, bGroupByGender, bUsePlayerEntry, bOnlyPopulated, bMethodAsName As Boolean
        Dim nCount As Integer
        Dim nMethod As TPPTeamMethod = GetMethodEnum(Me.cboMethod.Value)
        Dim nSize As Integer
        Dim nSubMethod As TPPTeamMethod
        Dim nTeamSort As TPPTeamMethod = GetMethodEnum(Me.cboTeamMemberSort.Value)
        Dim objFlightGroup As CFlightGroup
        Dim nScoreType As TPPScoreType
        Dim nTieBreakMethod As TPPTieBreakMethod
        Dim objRounds As GARMEREX.TPP.Infrastructure.CRounds
        Dim objTieBreakRanges As GARMEREX.TPP.Scoring.CTieBreakRanges
        ' For the round-score methods the chosen round must have at least one pairing; otherwise a
        ' message is shown, bCheck becomes False and nothing is created.
        If nMethod = TPPTeamMethod.RoundScoresTiesWithoutTeam OrElse nMethod = TPPTeamMethod.RoundScoresTiesWithTeam Then
            Dim objPairings As CPairings = g_objTournament.Pairings
            Dim objRound As CTournamentRound = Me.cboRound.GetRound(Me.m_objRounds)
            Dim bFound As Boolean = False
            For Each objPairing As CPairing In objPairings
                If objPairing.TournamentRound.TournamentRoundID = objRound.TournamentRoundID Then
                    bFound = True
                    Exit For
                End If
            Next
            bCheck = bFound
            If Not bCheck Then MessageBox.Show("Pairings do not exist for the round you selected.  Please select a different round and try again.", _
                "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
        ' The re-create question applies only to methods that build teams automatically and only
        ' when the selected group already holds teams; None and PlayersOnTeam open manual dialogs
        ' instead.
        If bCheck AndAlso (Not nMethod = TPPTeamMethod.None And Not nMethod = TPPTeamMethod.PlayersOnTeam) Then
            If Not Me.m_objTeamGroup Is Nothing Then
                If Me.m_objTeamGroup.Teams.Count > 0 Then
                    bCheck = (MessageBox.Show("Teams already exist.  Would you like to re-create teams?", "Tournament Pairing Program", MessageBoxButtons.YesNo, _
                        MessageBoxIcon.Question) = DialogResult.Yes)
                End If
            End If
        End If

        If bCheck Then
            ' An empty count box is treated as 0.
            If Me.txtABCDRandomization.Text Is Nothing OrElse Me.txtABCDRandomization.Text.Length = 0 Then
                nCount = 0
            Else
                nCount = Integer.Parse(Me.txtABCDRandomization.Text)
            End If
            nSize = Integer.Parse(Me.txtSize.Text)
            nMethod = GetMethodEnum(Me.cboMethod.Value)
            nSubMethod = GetMethodEnum(Me.cboSubMethod.Value)

            bGroupByGender = Me.chkGroupByGender.Checked
            bMixedTeams = Me.chkMixedTeams.Checked
            bUsePlayerEntry = If(Me.chkEntryNumber.Checked AndAlso Me.chkEntryNumber.Enabled, True, False)
            bMethodAsName = If(Me.chkTeamName.Checked AndAlso Me.chkTeamName.Enabled, True, False)
            bOnlyPopulated = If(Me.chkOnlyPopulated.Checked AndAlso Me.chkOnlyPopulated.Enabled, True, False)
            bGroupByFlights = If(Me.chkTeamSeparately.Checked AndAlso Me.chkTeamSeparately.Enabled, True, False)
            ' True is passed so the flight group is only kept when teams are split by flight or a
            ' flight-letter method is used.
            objFlightGroup = GetFlightGroup(True)

            ' When an existing group is being edited its stored score type, tie break, rounds and
            ' tie break ranges become the starting values; when GroupGetScoringItems returns False
            ' creation stops and the form stays open.
            If ScoringRequired(nMethod, nSubMethod) Then
                If Not Me.m_objTeamGroup Is Nothing Then
                    nScoreType = Me.m_objTeamGroup.ScoreType
                    nTieBreakMethod = Me.m_objTeamGroup.TieBreakMethod
                    Dim objRoundList As CTeamGroupRounds = Me.m_objTeamGroup.RoundList
                    If Not objRoundList Is Nothing AndAlso objRoundList.Count > 0 Then
                        objRounds = objRoundList.GetRoundsList
                    End If
                    Dim objTieBreakRangesStore As CTeamGroupTieBreakRanges = Me.m_objTeamGroup.TieBreakRanges
                    If Not objTieBreakRangesStore Is Nothing AndAlso objTieBreakRangesStore.Count > 0 Then
                        objTieBreakRanges = objTieBreakRangesStore.CreateScoringCollection
                    End If
                End If
                Dim objTeamGroupUsing As CTeamGroup = Nothing
                Dim objFlightGroupUsing As CFlightGroup = Nothing
                Dim objRoundUsing As CTournamentRound = Nothing
                Dim nScoringInfoDefault As GARMEREX.TPP.Scoring.OptionForms.GroupScoringGrossNetInfo = GARMEREX.TPP.Scoring.OptionForms.GroupScoringGrossNetInfo.GrossOnly
                If Not GroupGetScoringItems(nScoreType, nTieBreakMethod, objRounds, objTeamGroupUsing, objFlightGroupUsing, objTieBreakRanges, objRoundUsing, nScoringInfoDefault, Nothing) Then
                    SetWaitCursor(False)
                    Return False
                End If
            ElseIf nMethod = TPPTeamMethod.RoundScoresTiesWithoutTeam OrElse nMethod = TPPTeamMethod.RoundScoresTiesWithTeam Then
                objRounds = New GARMEREX.TPP.Infrastructure.CRounds
                objRounds.Add(Me.cboRound.GetRound(Me.m_objRounds).TournamentRoundID, TPPScoringMethod.BestScore, 1, False)
            End If

            ' A new group is only added for methods other than None; for None m_objTeamGroup stays
            ' Nothing and frmTeamManagement below receives the name, size and flight group
            ' instead.
            If Me.m_objTeamGroup Is Nothing Then
                bNewGroup = True
                If nMethod <> TPPTeamMethod.None Then
                    Me.m_objTeamGroup = Me.m_objTeamGroups.Add(Me.txtTeamGroupNew.Text, nSize, nMethod, nSubMethod, nTeamSort, False, _
                        Nothing, nCount, bGroupByGender, bMixedTeams, bUsePlayerEntry, bMethodAsName, bOnlyPopulated, _
                        bGroupByFlights, nScoreType, nTieBreakMethod, objFlightGroup, False, 0, False, 10, False)
                    If Not objTieBreakRanges Is Nothing Then
                        Me.m_objTeamGroup.TieBreakRanges.Copy(objTieBreakRanges)
                    End If
                    If Not objRounds Is Nothing Then Me.m_objTeamGroup.RoundList.Copy(objRounds, g_objTournament.Rounds)
                    ' Update is called only when rounds or tie break ranges were copied onto the
                    ' group after Add.
                    If Not objTieBreakRanges Is Nothing OrElse Not objRounds Is Nothing Then Me.m_objTeamGroup.Update(False)
                End If
            Else
                ' For an existing group every setting is overwritten from the controls, including
                ' its round list and tie break ranges.
                With Me.m_objTeamGroup
                    .ABCDRandomization = nCount
                    .FlightGroup = objFlightGroup
                    .GroupByFlights = bGroupByFlights
                    .GroupByGender = bGroupByGender
                    .Method = nMethod
                    .TeamMemberSort = nTeamSort
                    .MethodValueAsName = bMethodAsName
                    .MixedTeams = bMixedTeams
                    .OnlyMethodPopulated = bOnlyPopulated
                    .PlayerEntryNumberAsOrder = bUsePlayerEntry
                    .RoundList.Copy(objRounds, g_objTournament.Rounds)
                    .TieBreakRanges.Copy(objTieBreakRanges)
                    .ScoreType = nScoreType
                    .Size = nSize
                    .SubMethod = nSubMethod
                    .TieBreakMethod = nTieBreakMethod
                End With
            End If
            ' The last used ID is skipped for None because no group may exist then.
            If Not nMethod = TPPTeamMethod.None Then TeamGroupIDLastUsed = Me.m_objTeamGroup.TeamGroupID
            Select Case nMethod
                ' For None and PlayersOnTeam an existing group is saved with Update. PlayersOnTeam
                ' opens group management modally, then rapid entry as an MDI child, and counts as
                ' success. None opens team management and succeeds only when that dialog returns
                ' OK.
                Case TPPTeamMethod.None, TPPTeamMethod.PlayersOnTeam
                    If Not bNewGroup Then Me.m_objTeamGroup.Update(False)
                    If nMethod = TPPTeamMethod.PlayersOnTeam Then
                        Dim frmGroupManagement As frmTeamGroupManagement = New frmTeamGroupManagement(Me.m_objTeamGroup)
                        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmGroupManagement, True, Me)
                        Dim frmRapidEntry As frmTeamRapidEntry = New frmTeamRapidEntry(Me.m_objTeamGroup)
                        bCheck = True
                        modTPPFunctions.SetupMDIChildForm(frmRapidEntry)
                    Else
                        Dim frmManagement As frmTeamManagement
                        If bNewGroup Then
                            frmManagement = New frmTeamManagement(Me.txtTeamGroupNew.Text, nSize, objFlightGroup)
                        Else
                            frmManagement = New frmTeamManagement(Me.m_objTeamGroup)
                        End If
                        bCheck = modTPPFunctions.SetupModalDialog(frmManagement, True) = DialogResult.OK
                        frmManagement = Nothing
                    End If
                Case Else
                    Dim objProgress As CTPPEngineProgress = Nothing
                    Try
                        ' The buttons are disabled and a progress object is created while
                        ' BuildTeams runs; the Finally block re-enables the buttons and disposes
                        ' the progress object if the normal path did not already do so.
                        Me.pnlButtons.Enabled = False
                        objProgress = New CTPPEngineProgress(0, 100)
                        Me.m_objTeamGroup.BuildTeams()
                        SetWaitCursor(False)
                        objProgress.Dispose()
                        objProgress = Nothing
                        Dim frmGroupManagement As frmTeamGroupManagement = New frmTeamGroupManagement(Me.m_objTeamGroup)
                        ' After building, the group management dialog is shown, then the number of
                        ' teams built is reported.
                        GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmGroupManagement, True, Me)
                        MessageBox.Show(Me.m_objTeamGroup.Teams.Count & " team(s) have been built.", "Tournament Pairing Program", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Catch ex As Exception
                        Throw ex
                    Finally
                        Me.pnlButtons.Enabled = True
                        If objProgress IsNot Nothing Then
                            objProgress.Dispose()
                            objProgress = Nothing
                        End If
                        SetWaitCursor(False)
                    End Try
            End Select
        End If

        SetWaitCursor(False)
        Return bCheck
    End Function
    Private Sub cboMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMethod.SelectedIndexChanged
        SetupScreenBasedOnMethod()
        If Me.cboMethod.SelectedIndex >= 0 Then
            Dim tpptmMethod As TPPTeamMethod = GetMethodEnum(Me.cboMethod.Value)
            ' RoundScoresTiesByCount always resets the sub-method to HandicapIndex.
            If tpptmMethod = TPPTeamMethod.RoundScoresTiesByCount Then Me.cboSubMethod.Value = TPPTeamMethod.HandicapIndex.ToString()
        End If
        EnableOK()
    End Sub
    Private Sub cboSubMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSubMethod.SelectedIndexChanged
        SetupScreenBasedOnMethod()
        EnableOK()
    End Sub
    ''' <summary>
    ''' The selected value is resolved to a group, with -1 or no selection meaning Nothing. Controls
    ''' are reloaded only when the group actually changed, so reselecting the same group keeps the
    ''' user's edits. Example: moving from a stored group to "&lt;New&gt;" counts as a change and
    ''' fills in a suggested name.
    ''' </summary>
    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged
        Dim bChanged As Boolean
        Dim nModulesLastUsed As Integer
        If Me.cboTeamGroup.SelectedIndex = -1 Then
            nModulesLastUsed = -1
        Else
            nModulesLastUsed = Convert.ToInt32(Me.cboTeamGroup.Value)
        End If
        Dim objModules As CTeamGroup
        If nModulesLastUsed = -1 Then
            objModules = Nothing
        Else
            objModules = Me.m_objTeamGroups.Find(nModulesLastUsed)
        End If
        If Me.m_objTeamGroup Is Nothing AndAlso Not objModules Is Nothing Then
            bChanged = True
        ElseIf Not Me.m_objTeamGroup Is Nothing AndAlso objModules Is Nothing Then
            bChanged = True
        ElseIf Not Me.m_objTeamGroup Is Nothing AndAlso Not objModules Is Nothing Then
            bChanged = Not Me.m_objTeamGroup.TeamGroupID = objModules.TeamGroupID
        Else
            bChanged = False
        End If
        Me.m_objTeamGroup = objModules
        If bChanged Then SetupScreenBasedOnTeamGroup()
        EnableOK()
    End Sub
    Private Sub txtSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSize.TextChanged
        EnableOK()
    End Sub
    Private Sub txtABCDRandomization_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtABCDRandomization.TextChanged
        EnableOK()
    End Sub
    Private Sub txtTeamGroupNew_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTeamGroupNew.TextChanged
        EnableOK()
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The form closes only when CreateTeams returns True, and the group used is recorded as
        ' the last used one.
        If CreateTeams() Then
            If Not Me.m_objTeamGroup Is Nothing Then TeamGroupIDLastUsed = Me.m_objTeamGroup.TeamGroupID
            Me.Close()
        End If
    End Sub
    Private Sub cboFlightGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFlightGroup.SelectedIndexChanged
        Dim objFlightGroup As CFlightGroup = GetFlightGroup(False)
        ' The methods offered depend on the flight group, so the method list is rebuilt whenever
        ' it changes.
        PopulateTeamMethodCombo(Me.cboMethod, False, False, objFlightGroup, False)
        EnableOK()
    End Sub
    Private Sub chkTeamSeparately_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTeamSeparately.CheckedChanged
        ' Team separately changes whether grouping by flight applies, so the control states and
        ' the OK check are refreshed.
        SetupScreenBasedOnMethod()
        EnableOK()
    End Sub
    Private Sub cmdAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdvanced.Click
        Me.m_bAdvanced = Not Me.m_bAdvanced
        ' The toggled mode is saved to the global preference so the next form opens the same way.
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.AdvancedFeatures, False) = Me.m_bAdvanced

        SetupAdvanced()
    End Sub
    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        RemoveTeams()
    End Sub
    Private Sub cmdRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRename.Click

        ' After a successful rename the combo is rebuilt; PopulateTeamGroups keeps the selection
        ' by its ID value, so the renamed group stays selected.
        Dim frm As frmTeamFlightRename = New frmTeamFlightRename(Me.m_objTeamGroups, Me.m_objTeamGroup)
        If GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frm, True, Me) = DialogResult.OK Then
            TeamGroupIDLastUsed = Me.m_objTeamGroup.TeamGroupID
            PopulateTeamGroups()
        End If

    End Sub
End Class
