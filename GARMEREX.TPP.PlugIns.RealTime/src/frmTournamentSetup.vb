' Edits the real-time scoring parameters held by a TPPRealTime object. The constructor runs
' SetupForm, which fills the combos from the tournament's team, flight and match groups and the
' scoring option lists, then copies the current Parameters into the controls. The selected team
' group is kept in m_objTeamGroup, which is assigned only by the team group handler. It decides
' which flight and match groups are listed, whether the team scoring grid is enabled, and whether
' the projected cut can apply to teams. OK runs Save, which validates the input before writing
' anything back to Parameters. Cancel closes the form without writing.
Imports GARMEREX.TPP.Infrastructure.RealTimeSettings
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring.PostProcess
Imports GARMEREX.Infrastructure.Controls

Public Class frmTournamentSetup
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    ''' <summary>
    ''' Parameters are read at setup and overwritten by Save; Tournament supplies the group
    ''' collections and Host supplies the message box caption.
    ''' </summary>
    Private m_objTPP As TPPRealTime
    Private m_objTeamGroups As CTeamGroups
    Private m_objFlightGroups As CFlightGroups
    Private m_objMatchGroups As CMatchGroups
    ''' <summary>
    ''' Nothing while "&lt;Players&gt;" (key -1) is selected.
    ''' </summary>
    Private m_objTeamGroup As CTeamGroup
    ''' <summary>
    ''' Set once the grid has been set up with a team group, so LoadTeamScoringGrid does not run
    ''' tsoprScoring.SetupForm again.
    ''' </summary>
    Private m_bLoaded As Boolean

    Public Sub New(ByVal objTPP As TPPRealTime)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        SetupForm(objTPP)

    End Sub

    ''' <summary>
    ''' Order matters: each combo is filled before its saved ID is restored. FindItem guards each
    ''' restore, so a saved flight or match ID missing from the filtered list leaves the choice
    ''' PopulateFlightGroups or PopulateMatchGroups made.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As TPPRealTime)
        Dim strSelectedKey As String
        Dim objTeamGroup As CTeamGroup
        Dim objEnum As IEnumerator

        m_objTPP = objTPP

        With objTPP.Tournament
            m_objTeamGroups = .TeamGroups
            m_objFlightGroups = .FlightGroups
            m_objMatchGroups = .MatchGroups
        End With

        With cboTeamGroup
            ' Key -1 stands for individual players. Save stores it as TeamGroupID when chosen.
            .AddItem("<Players>", (-1).ToString)

            objEnum = m_objTeamGroups.GetEnumerator
            While objEnum.MoveNext
                objTeamGroup = CType(objEnum.Current(), CTeamGroup)
                .AddItem(objTeamGroup.Name, objTeamGroup.TeamGroupID.ToString)
            End While

            .Value = m_objTPP.Parameters.TeamGroupID.ToString
            ' With no matching item selected, this falls back to the first entry, "<Players>".
            If .SelectedIndex = -1 Then .SelectedIndex = 0
        End With

        'populate Flights
        PopulateFlightGroups()

        'now set the flight if necessary
        With cboFlightGroup
            strSelectedKey = m_objTPP.Parameters.FlightGroupID.ToString
            If .FindItem(strSelectedKey) IsNot Nothing Then .Value = strSelectedKey
        End With

        'populate Match
        PopulateMatchGroups()

        'set the match if necessary
        With cboMatchGroup
            strSelectedKey = m_objTPP.Parameters.MatchGroupID.ToString
            If .FindItem(strSelectedKey) IsNot Nothing Then .Value = strSelectedKey
        End With

        ' The lists are filled before the saved values are assigned below, so the Value
        ' assignments have items to match.
        PopulateComboScoreType(cboTypeOfScore)
        PopulateTieBreakMethod(cboTieBreak)
        PopulateHandicapMethod(cboHCP)

        'populate the Method
        cboMethod.LoadFromEnum(GetType(TPPRealTimeScoreMethod), True)

        'Now set our values
        With m_objTPP.Parameters.StrokeScoring
            cboTieBreak.Value = .TieBreakMethod.ToString
            ' Only the tie-break combo gets an explicit fallback to its first item here.
            If cboTieBreak.SelectedIndex < 0 Then cboTieBreak.SelectedIndex = 0
            cboHCP.Value = .HandicapMethod.ToString
            cboTypeOfScore.Value = .ScoreType.ToString
            cboMethod.Value = .ScoreMethod.ToString

            chkIncludeStatus.Checked = .IncludeStatusedPlayers

            chkIncludeProjectedCut.Checked = .IncludeProjectedCut
            ' The cut numbers are shown as text, and Save parses them back.
            txtProjectedCutCount.Text = .ProjectedCutCount.ToString
            txtProjectedCutWithin.Text = .ProjectedCutWithin.ToString
            chkProjectedCutTeams.Checked = .ProjectedCutTeams
        End With

        'Load Team Scoring Grid
        LoadTeamScoringGrid()

    End Sub

    ''' <summary>
    ''' Only the first call made with a team group does any work, since m_bLoaded is set only then.
    ''' Later team group changes reach the grid through tsoprScoring.TeamGroup.
    ''' </summary>
    Private Sub LoadTeamScoringGrid()
        ' Collects the TournamentRoundIDs of every non-scramble round. For example, rounds with
        ' IDs 10 (stroke), 11 (scramble) and 12 (stroke) give aintRounds = {10, 12} and
        ' intRoundCount = 2. ReDim Preserve resizes the array on each add, so its final length
        ' equals intRoundCount.
        Dim objRounds As CTournamentRounds = m_objTPP.Tournament.Rounds
        Dim objRound As CTournamentRound
        Dim aintRounds() As Integer
        Dim objTeamScoringRounds As CRounds
        Dim intRoundCount As Integer
        Dim objEnum As IEnumerator

        'See if already loaded
        If Not m_bLoaded Then
            'Load the Array for the Round ID's
            ReDim aintRounds(objRounds.Count - 1)

            'Step through Rounds

            objEnum = objRounds.GetEnumerator()
            While objEnum.MoveNext
                objRound = CType(objEnum.Current(), CTournamentRound)

                'If it is not a Scramble, then add the tournamentroundID to the Array
                With objRound
                    Select Case .RoundType
                        ' The empty case leaves scramble rounds out of the grid.
                        Case BusinessLayer.TPPRoundTypes.Scramble
                        Case Else
                            'Add it to the List
                            ReDim Preserve aintRounds(intRoundCount)
                            aintRounds(intRoundCount) = .TournamentRoundID
                            intRoundCount += 1
                    End Select
                End With
            End While

            ' If every round is a scramble, intRoundCount stays 0 and the grid is not set up.
            If intRoundCount > 0 Then
                'We have something in our Array to process
                If Not aintRounds Is Nothing Then
                    If aintRounds.Length > 0 Then
                        If Not m_objTeamGroup Is Nothing Then
                            objTeamScoringRounds = m_objTPP.Parameters.TeamScoringRounds

                            'Setup and Load the Grid
                            tsoprScoring.SetupForm(objRounds, _
                                                   aintRounds, m_objTeamGroup, False)

                            'See if there is previous settings
                            If Not objTeamScoringRounds Is Nothing Then
                                ' Saved rounds are assigned after SetupForm, so the grid already
                                ' holds the round list when they are applied.
                                tsoprScoring.RoundsObject = objTeamScoringRounds
                            End If
                        End If
                    End If
                End If
            End If

            ' A call made with no team group leaves this false, so a later call with one still
            ' loads the grid.
            m_bLoaded = (Not m_objTeamGroup Is Nothing)
        End If
    End Sub

    Private Sub PopulateFlightGroups()
        Dim objFlightGroup As CFlightGroup
        Dim strSelectedKey As String
        Dim objEnum As IEnumerator
        Dim blnResult As Boolean

        'populate Flights
        With cboFlightGroup
            ' The key is remembered before Clear so the selection survives the refresh when it is
            ' still listed.
            strSelectedKey = .Value

            'Empty out the Combobox
            .BeginUpdate()
            .Items.Clear()

            ' "<None>" always goes first, so the SelectedIndex = 0 fallback selects it.
            .AddItem("<None>", (-1).ToString)

            objEnum = m_objFlightGroups.GetEnumerator
            While objEnum.MoveNext
                objFlightGroup = CType(objEnum.Current(), CFlightGroup)
                ' With no team group, only player flight groups are listed. With a team group,
                ' only non-player flight groups of that team group are listed. For example, with
                ' team group 5 selected, a flight with Players = False and TeamGroupID 5 is
                ' listed, while one with Players = True is not.
                If m_objTeamGroup Is Nothing Then
                    blnResult = objFlightGroup.Players
                ElseIf Not objFlightGroup.Players Then
                    blnResult = (objFlightGroup.TeamGroup.TeamGroupID = m_objTeamGroup.TeamGroupID)
                Else
                    blnResult = False
                End If
                If blnResult Then
                    .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                End If
            End While

            'set to the original selection ortherwise default it to the first in the list
            If .FindItem(strSelectedKey) IsNot Nothing Then
                .Value = strSelectedKey
            Else
                .SelectedIndex = 0
            End If

            .EndUpdate()
        End With

    End Sub

    Private Sub PopulateMatchGroups()
        Dim objMatchGroup As CMatchGroup
        Dim objFlight As CFlightGroup
        Dim strSelectedKey As String
        Dim objEnum As IEnumerator
        Dim blnResult As Boolean

        With cboMatchGroup
            strSelectedKey = .Value

            'Empty out the Combobox
            .BeginUpdate()
            .Items.Clear()

            .AddItem("<None>", (-1).ToString)

            objEnum = m_objMatchGroups.GetEnumerator
            While objEnum.MoveNext
                objMatchGroup = CType(objEnum.Current(), CMatchGroup)
                ' Match groups are filtered by their flight's group using the same rule as
                ' flights. They are not filtered by the flight chosen in cboFlightGroup.
                objFlight = objMatchGroup.Flight.FlightGroup
                If m_objTeamGroup Is Nothing Then
                    blnResult = objFlight.Players
                ElseIf Not objFlight.Players Then
                    blnResult = (objFlight.TeamGroup.TeamGroupID = m_objTeamGroup.TeamGroupID)
                Else
                    blnResult = False
                End If
                If blnResult Then
                    .AddItem(objMatchGroup.Name, objMatchGroup.MatchGroupID.ToString)
                End If
            End While

            'set to the original selection ortherwise default it to the first in the list
            If .FindItem(strSelectedKey) IsNot Nothing Then
                .Value = strSelectedKey
            Else
                .SelectedIndex = 0
            End If

            .EndUpdate()
        End With

    End Sub

    ''' <summary>
    ''' Returns False, with Parameters untouched, when the cut count or the team grid fails
    ''' validation. Otherwise it writes everything back and returns True.
    ''' </summary>
    Private Function Save() As Boolean
        Dim dblProjectedCutCount As Double
        Dim dblProjectedCutWithin As Double
        Dim strMessage As String
        Dim objScoringItems As TPPRealTimeStrokeScoringItems

        'Do projected cut information verification if needed
        If chkIncludeProjectedCut.Checked Then
            ' NumberStyles.Integer allows only sign and whitespace, so "12.5" or "1,000" fail to
            ' parse. "0" or "-3" parse but fail the > 0 test. "40" passes.
            If Not Double.TryParse(txtProjectedCutCount.Text, _
                                   Globalization.NumberStyles.Integer, _
                                   Globalization.CultureInfo.CurrentCulture, _
                                   dblProjectedCutCount) OrElse Not (dblProjectedCutCount > 0) Then
                MessageBox.Show("Please enter the number of players/teams making the cut and try again.", _
                                m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            ' The within value is not validated. Text that does not parse leaves it 0.
            Double.TryParse(txtProjectedCutWithin.Text, _
                            Globalization.NumberStyles.Integer, _
                            Globalization.CultureInfo.CurrentCulture, _
                            dblProjectedCutWithin)
        Else
            ' With the cut unchecked, unparseable count text leaves 0.
            Double.TryParse(txtProjectedCutCount.Text, _
                            Globalization.NumberStyles.Integer, _
                            Globalization.CultureInfo.CurrentCulture, _
                            dblProjectedCutCount)
        End If

        ' The grid is checked before any write, so a failure leaves Parameters unchanged.
        If Not m_objTeamGroup Is Nothing AndAlso Not tsoprScoring.ValidateControl(strMessage) Then
            MessageBox.Show(strMessage, _
                            m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        With m_objTPP.Parameters
            ' The combo keys are numeric strings, and -1 means "<Players>" or "<None>".
            .TeamGroupID = Convert.ToInt32(cboTeamGroup.Value)
            .MatchGroupID = Convert.ToInt32(cboMatchGroup.Value)
            .FlightGroupID = Convert.ToInt32(cboFlightGroup.Value)
        End With

        ' A new items object replaces StrokeScoring as a whole, rather than the existing one being
        ' edited.
        objScoringItems = New TPPRealTimeStrokeScoringItems

        With objScoringItems
            ' The combo keys are enum names, so these conversions reverse the ToString used in
            ' SetupForm.
            .ScoreMethod = CRealTimeSettings.TPPRealTimeScoreMethodFromString(cboMethod.Value)
            .ScoreType = CRealTimeSettings.TPPScoreTypeFromString(cboTypeOfScore.Value)
            .TieBreakMethod = CRealTimeSettings.TPPTieBreakMethodFromString(cboTieBreak.Value)
            .HandicapMethod = CRealTimeSettings.TPPHandicapMethodFromString(cboHCP.Value)
            .IncludeStatusedPlayers = chkIncludeStatus.Checked
            .IncludeProjectedCut = chkIncludeProjectedCut.Checked
            ' The parsed values are whole numbers, so the conversion is exact. A count above
            ' Int32.MaxValue, such as "3000000000", parses as a Double but makes Convert.ToInt32
            ' throw OverflowException.
            .ProjectedCutCount = Convert.ToInt32(dblProjectedCutCount)
            ' With the cut unchecked, the within text is never parsed, so 0 is saved here.
            .ProjectedCutWithin = Convert.ToInt32(dblProjectedCutWithin)
            .ProjectedCutTeams = chkProjectedCutTeams.Checked
        End With

        m_objTPP.Parameters.StrokeScoring = objScoringItems

        'Handle Team Scoring grid information
        If Not m_objTeamGroup Is Nothing Then
            If tsoprScoring.ValidateControl(strMessage) Then
                Try
                    m_objTPP.Parameters.TeamScoringRounds = tsoprScoring.RoundsObject
                Catch ex As Exception
                    'If cannot handle, just create new Team Scoring Options object (actually will create one in empty settings)
                    m_objTPP.Parameters.TeamScoringRounds = New CRounds
                End Try
            Else
                MessageBox.Show(strMessage, _
                                m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

        'woo hoo we have made it, return true
        Return True
    End Function

    ''' <summary>
    ''' The four cut inputs follow the checkbox. The teams option needs both a team group and the
    ''' cut checked, and it is unchecked whenever it is disabled, so Save cannot store it as True in
    ''' that state.
    ''' </summary>
    Private Sub RefreshProjectedCut()
        With Me
            .lblProjectedCutCount.Enabled = .chkIncludeProjectedCut.Checked
            .txtProjectedCutCount.Enabled = .chkIncludeProjectedCut.Checked
            .lblProjectedCutWithin.Enabled = .chkIncludeProjectedCut.Checked
            .txtProjectedCutWithin.Enabled = .chkIncludeProjectedCut.Checked
            .chkProjectedCutTeams.Enabled = ((Not .m_objTeamGroup Is Nothing) AndAlso .chkIncludeProjectedCut.Checked)
            If (.m_objTeamGroup Is Nothing) OrElse (Not .chkIncludeProjectedCut.Checked) Then
                .chkProjectedCutTeams.Checked = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' The keys are enum names, so SetupForm's Value assignment and Save's FromString conversion
    ''' match.
    ''' </summary>
    Private Sub PopulateComboScoreType(ByVal cbo As GARMEREXComboBox)
        With cbo
            .AddItem("Gross/Net", TPPScoreType.GrossNet.ToString)
            .AddItem("Stableford", TPPScoreType.Stableford.ToString)
            .AddItem("Chicago", TPPScoreType.Chicago.ToString)
            .SelectedIndex = 0
        End With
    End Sub

    Public Sub PopulateTieBreakMethod(ByVal cbo As GARMEREXComboBox)
        With cbo
            ' The whole enum is loaded, and then the two Chicago six-hole methods are removed.
            .LoadFromEnum(GetType(Infrastructure.TPPTieBreakMethod), True)

            .RemoveItem(Infrastructure.TPPTieBreakMethod.ChicagoBack6.ToString)
            .RemoveItem(Infrastructure.TPPTieBreakMethod.ChicagoLo6.ToString)
            .SelectedIndex = 0
        End With

    End Sub

    Private Sub PopulateHandicapMethod(ByVal cbo As GARMEREXComboBox)
        With cbo
            .AddItem("USGA", TPPHandicapMethod.USGA.ToString)
            .AddItem("Scheid", TPPHandicapMethod.Scheid.ToString)
            .SelectedIndex = 0
        End With
    End Sub

#Region " Event Handlers "

    Private Sub cboTeamGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTeamGroup.SelectedIndexChanged
        Dim lngTeamID As Integer
        Dim blnChanged As Boolean

        ' A change means going from no team group to any ID above -1, or to an ID that differs
        ' from the current group's. For example, with group 5 held and value 5 selected,
        ' blnChanged is False and the combos are not rebuilt.
        lngTeamID = Convert.ToInt32(cboTeamGroup.Value)
        If m_objTeamGroup Is Nothing Then
            blnChanged = (lngTeamID > -1)
        Else
            blnChanged = (lngTeamID <> m_objTeamGroup.TeamGroupID)
        End If

        'Set it before anything else
        If lngTeamID = -1 Then
            m_objTeamGroup = Nothing
        Else
            ' If Find returns Nothing, the form behaves as it does for "<Players>".
            m_objTeamGroup = m_objTeamGroups.Find(lngTeamID)
        End If

        tsoprScoring.Enabled = (m_objTeamGroup IsNot Nothing)
        lblTeamScoring.Enabled = (m_objTeamGroup IsNot Nothing)
        If m_objTeamGroup IsNot Nothing Then
            ' The grid gets the new team group before LoadTeamScoringGrid, which does work only on
            ' its first successful call.
            tsoprScoring.TeamGroup = m_objTeamGroup
            LoadTeamScoringGrid()
        End If

        ' The dependent combos and cut controls are rebuilt only on a real change, since their
        ' filters depend on m_objTeamGroup.
        If blnChanged Then
            PopulateFlightGroups()
            PopulateMatchGroups()
            RefreshProjectedCut()
        End If
    End Sub

    ''' <summary>
    ''' Parameters are left as they were.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The form stays open after a failed Save so the user can correct the input.
        If Save() Then Me.Close()
    End Sub

    Private Sub chkIncludeProjectedCut_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIncludeProjectedCut.CheckedChanged
        RefreshProjectedCut()
    End Sub

#End Region

End Class
