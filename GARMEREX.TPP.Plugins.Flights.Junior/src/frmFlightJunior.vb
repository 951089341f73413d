' Lets the user build age-and-gender flights for the players of a junior tournament. The user
' either picks an existing flight group or names a new one, then enters age ranges for the
' men/boys and women/girls panels. On OK, the inputs are validated and a flight group is created
' or reset. One flight is added per range, holding every player of that gender whose age falls
' inside it. The form remembers the last flight group used through a tournament preference. It
' also has an "advanced" mode, which is forced on when the tournament already holds more than one
' player flight group.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer

Public Class frmFlightJunior
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region "Constructors"

    Public Sub New(ByVal objTPP As TPPFlightJunior)
        InitializeComponent()
        SetupForm(objTPP)
    End Sub

#End Region

#Region "Private Properties"

    ''' <summary>
    ''' Reads and writes one integer preference keyed by the tournament ID and the constant names
    ''' below. The getter returns the first matching entry's integer, or -1 when none exists, which
    ''' is the same value as the "&lt;New&gt;" combo item. The setter adds the entry if it is
    ''' missing and otherwise overwrites it, then calls Update on the collection.
    ''' </summary>
    Private Property FlightGroupIDLastUsed() As Integer
        Get
            Dim objPreferences As TPPPreferences

            objPreferences = New TPPPreferences(m_objTPP.Tournament.TournamentID, 0, mc_szFlightGroupDefault, mc_szFlightGroupID, "<All>", False)
            If objPreferences.Count >= 1 Then
                FlightGroupIDLastUsed = objPreferences.Item(0).ValueInteger
            Else
                FlightGroupIDLastUsed = -1
            End If
        End Get

        Set(ByVal nValue As Integer)
            Dim objPreferences As TPPPreferences

            objPreferences = New TPPPreferences(m_objTPP.Tournament.TournamentID, 0, mc_szFlightGroupDefault, mc_szFlightGroupID, "<All>", False)
            If objPreferences.Count = 0 Then
                objPreferences.Add(m_objTPP.Tournament.TournamentID, 0, mc_szFlightGroupDefault, mc_szFlightGroupID, "<All>", Nothing, Nothing, nValue, Decimal.Zero)
            Else
                objPreferences.Item(0).ValueInteger = nValue
            End If
            objPreferences.Update()
        End Set
    End Property

#End Region

#Region "Private Constants"

    Private Const mc_szFlightGroupDefault As String = "FlightGroup"
    Private Const mc_szFlightGroupID As String = "FlightGroupID"
    Private Const mc_szFlightGroupDistributeSize As String = "FlightGroupDistributeSize"

    Private Const mc_szFlightNamePrefix As String = "Flight "
    Private Const mc_szProgress As String = "Building Flights..."

#End Region

#Region "Private Methods"

#Region "Form Related"

    ''' <summary>
    ''' The order matters. The combo must be filled before SetAdvancedFlag, because that flag
    ''' depends on the item count. The selection must be made before the flight panels are loaded
    ''' and the advanced layout is applied. m_bLoading stays True for the whole setup.
    ''' </summary>
    Private Sub SetupForm(ByVal objTPP As TPPFlightJunior)
        ' set the loading flag
        m_bLoading = True

        ' set the m_objTPP variable
        m_objTPP = objTPP

        ' set up the flight groups
        m_objFlightGroups = m_objTPP.Tournament.FlightGroups
        m_objFlightGroups.Sort(New CFlightGroupSort)
        PopulateFlightGroups()

        ' set up advanced flag
        SetAdvancedFlag()

        ' select the last used flight group
        Dim nID As Integer = FlightGroupIDLastUsed
        ' If the remembered ID is no longer in the list, the fallback depends on the mode. In
        ' advanced mode, or when "<New>" is the only item, "<New>" is chosen. Otherwise the first
        ' real group at index 1 is chosen.
        If cboFlightGroup.FindItem(nID.ToString) Is Nothing Then
            If m_bAdvanced OrElse cboFlightGroup.Items.Count <= 1 Then
                ' don't set the default flight group
                cboFlightGroup.Value = (-1).ToString
            Else
                cboFlightGroup.SelectedIndex = 1
            End If
        Else
            ' set the flight group to the default
            cboFlightGroup.Value = nID.ToString
        End If
        ' Called explicitly so the panels and buttons match m_objFlightGroup once setup ends.
        SetupScreenBasedOnFlightGroup()

        ' Set up the advanced portion of the screen
        SetupAdvanced()

        ' set the loading flag back
        m_bLoading = False
    End Sub

    ''' <summary>
    ''' Index 0 is always "&lt;New&gt;" with value -1, and the real flight groups follow in the
    ''' sorted order of m_objFlightGroups. The earlier selection is restored by its value, which is
    ''' the group ID. For example, after a rename the same group stays selected under its new name.
    ''' If that ID has gone, the selection falls back to "&lt;New&gt;".
    ''' </summary>
    Private Sub PopulateFlightGroups()
        Dim objFlightGroup As CFlightGroup
        Dim szValue As String

        With cboFlightGroup
            .BeginUpdate()

            ' empty the combo box
            szValue = .Value
            .Items.Clear()
            .AddItem("<New>", (-1).ToString)

            ' loop through the tournament flight groups and add them to the combo box
            For Each objFlightGroup In m_objFlightGroups
                ' Only groups whose Players flag is set are offered.
                If objFlightGroup.Players Then
                    .AddItem(objFlightGroup.Name, objFlightGroup.FlightGroupID.ToString)
                End If
            Next

            ' restore the selected flight (otherwise the first one in the list)
            If .FindItem(szValue) Is Nothing Then
                .SelectedIndex = 0
            Else
                .Value = szValue
            End If

            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, each showing its own warning.
    ''' First comes the new-group name (it must be non-empty and not already used), then each
    ''' panel's status, then at least one flight overall, then unique flight names. Returns True
    ''' only when every check passes.
    ''' </summary>
    Private Function IsOK() As Boolean
        ' if this is a new flight group, then we must have a name that is not currently 
        ' in use by the tournament
        If m_objFlightGroup Is Nothing Then
            If txtFlightGroupNew.Text Is Nothing OrElse txtFlightGroupNew.Text.Length = 0 Then
                MessageBox.Show("Please enter a flight group name and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            If Not m_objFlightGroups.Find(txtFlightGroupNew.Text) Is Nothing Then
                MessageBox.Show("A flight group with this name already exists.  Please enter a new name and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        End If

        ' check out the individual boxes
        Dim bOK As Boolean

        ' Assignment of a comparison: bOK becomes True only when the panel reports Status.OK. The
        ' Select below then shows the message for any other status.
        bOK = fgaMen.IsOK = ctlFlightGenderAge.Status.OK
        Select Case fgaMen.IsOK
            Case ctlFlightGenderAge.Status.AgeOverlap
                MessageBox.Show("The ages in the mens/boys flights overlap.  Please fix this problem and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case ctlFlightGenderAge.Status.EndAgeEmpty
                MessageBox.Show("An ending age in the mens/boys flights has not been entered.  Please fix this problem and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case ctlFlightGenderAge.Status.NameEmpty
                MessageBox.Show("A name in the mens/boys flights has not been entered.  Please fix this problem and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case ctlFlightGenderAge.Status.StartAgeEmpty
                MessageBox.Show("A beginning age in the mens/boys flights has not been entered.  Please fix this problem and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Select
        If Not bOK Then
            Return False
        End If

        bOK = fgaWomen.IsOK = ctlFlightGenderAge.Status.OK
        Select Case fgaWomen.IsOK
            Case ctlFlightGenderAge.Status.AgeOverlap
                MessageBox.Show("The ages in the womens/girls flights overlap.  Please fix this problem and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case ctlFlightGenderAge.Status.EndAgeEmpty
                MessageBox.Show("An ending age in the womens/girls flights has not been entered.  Please fix this problem and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case ctlFlightGenderAge.Status.NameEmpty
                MessageBox.Show("A name in the womens/girls flights has not been entered.  Please fix this problem and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Case ctlFlightGenderAge.Status.StartAgeEmpty
                MessageBox.Show("A beginning age in the womens/girls flights has not been entered.  Please fix this problem and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Select
        If Not bOK Then
            Return False
        End If

        ' we must have at least 1 flight
        If fgaMen.FlightCount + fgaWomen.FlightCount = 0 Then
            MessageBox.Show("Please enter at least one flight and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        ' check the flight names
        Dim szName As String

        bOK = True
        ' Names are upper-cased before comparison, so the check ignores case. For example, "Boys
        ' A" in the men panel and "boys a" in the women panel count as duplicates.
        With New ArrayList
            ' Men's and women's flights go into one flight group, so their names are checked together.
            For Each fga As ctlFlightGenderAge In New ctlFlightGenderAge() {fgaMen, fgaWomen}
                For i As Integer = 1 To fga.FlightCount
                    szName = fga.NameValue(i).ToUpper
                    If .Contains(szName) Then
                        bOK = False
                        Exit For
                    End If
                    .Add(szName)
                Next
                ' Exit For in the inner loop leaves only that loop, so the outer loop needs this
                ' second exit.
                If Not bOK Then Exit For
            Next
        End With
        If Not bOK Then
            MessageBox.Show("One or more flights entered have the same name.  Please enter unique flight names and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        Return bOK
    End Function

    ''' <summary>
    ''' Does nothing when "&lt;New&gt;" (value -1) is selected. After a confirmed removal,
    ''' "&lt;New&gt;" is selected and the advanced flag is recomputed, because the group count has
    ''' dropped. SetupAdvanced may then move the selection to index 1 if the form is not in advanced
    ''' mode and real groups remain.
    ''' </summary>
    Private Sub RemoveFlights()
        Dim nID As Integer
        Dim szMsg As String

        ' get the flight group id
        nID = Convert.ToInt32(cboFlightGroup.Value)

        If nID <> -1 Then
            ' flight group must be used
            Dim szName As String

            szName = cboFlightGroup.Text
            If m_bAdvanced Then
                szMsg = String.Format("Would you like to remove the {0} Flight group?", szName)
            Else
                szMsg = "Would you like to remove the Flights?"
            End If
            If MessageBox.Show(szMsg, m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                ' delete the flights
                SetWaitCursor(True)
                ' Removed from the tournament collection first, then from the combo by its ID
                ' string.
                m_objFlightGroups.Remove(nID)
                cboFlightGroup.RemoveItem(nID.ToString)
                cboFlightGroup.SelectedIndex = 0
                SetAdvancedFlag()
                SetupAdvanced()
                SetWaitCursor(False)
                MessageBox.Show("The Flights have been removed.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The toggle button is enabled only while the list holds at most one real group, so advanced
    ''' mode cannot be hidden once several groups exist. In non-advanced mode, the first real group
    ''' is force-selected whenever one exists.
    ''' </summary>
    Private Sub SetupAdvanced()
        cmdAdvanced.Enabled = cboFlightGroup.Items.Count <= 2
        pnlAdvanced.Visible = m_bAdvanced
        cmdRename.Visible = m_bAdvanced
        If m_bAdvanced Then
            cmdAdvanced.Text = "Hide Advanced"
        Else
            If cboFlightGroup.Items.Count > 1 Then
                cboFlightGroup.SelectedIndex = 1
            End If
            cmdAdvanced.Text = "Show Advanced"
        End If
        SetupScreenDisplay()
        ' The inherited size handler is called directly after the height change, with Nothing for
        ' its event arguments.
        FormSizeChanged(Me, Nothing)
    End Sub

    ''' <summary>
    ''' The men panel sits below the advanced panel when that panel is shown, and the women panel
    ''' follows 4 pixels below it. The form height is the non-client height (Height minus
    ''' ClientSize.Height) plus both panels, the button panel and the note. The extra 12 pixels
    ''' covers the three 4-pixel gaps, and the advanced panel's height is added when it is visible.
    ''' </summary>
    Private Sub SetupScreenDisplay()
        If m_bAdvanced Then
            grpMen.Top = pnlAdvanced.Height + 4
        Else
            grpMen.Top = 4
        End If
        grpWomen.Top = grpMen.Top + grpMen.Height + 4

        Dim nHeight As Integer
        nHeight = Height - ClientSize.Height + grpMen.Height + 12 + grpWomen.Height + pnlButtons.Height + lblNote.Height
        lblNote.Top = grpWomen.Height + grpWomen.Top + 4
        If m_bAdvanced Then
            nHeight = nHeight + pnlAdvanced.Height
        End If
        Height = nHeight
    End Sub

    ''' <summary>
    ''' The global AdvancedFeatures preference wins when it is set. Otherwise the mode is forced on
    ''' when the combo holds more than two items, meaning "&lt;New&gt;" plus at least two real
    ''' groups.
    ''' </summary>
    Private Sub SetAdvancedFlag()
        ' check the global settings
        m_bAdvanced = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.AdvancedFeatures, False)

        ' if the global setting is off, make sure there is not more than 1 flight
        If Not m_bAdvanced Then
            m_bAdvanced = cboFlightGroup.Items.Count > 2
        End If
    End Sub

    ''' <summary>
    ''' Saves m_bLoading and restores it on exit, so this can be called both during setup and from
    ''' the selection handler. DoEvents lets pending window messages, such as repaints, run before
    ''' the wait cursor and the reload.
    ''' </summary>
    Private Sub SetupScreenBasedOnFlightGroup()
        ' set the loading flag and be sure the screen is showing
        Dim bOldLoading As Boolean

        bOldLoading = m_bLoading
        m_bLoading = True
        Application.DoEvents()

        ' let the user know that we are busy
        SetWaitCursor(True)

        ' set the new flight group name field
        If Not (m_objFlightGroup Is Nothing) Then
            ' An existing group needs no new name, so the box is cleared. For "<New>", a generated
            ' unique name is filled in only when the box is empty, so text the user has typed is
            ' kept.
            txtFlightGroupNew.Text = Nothing
        ElseIf txtFlightGroupNew.Text Is Nothing OrElse txtFlightGroupNew.Text.Length = 0 Then
            txtFlightGroupNew.Text = FlightGroupUniqueName(m_objFlightGroups)
        End If

        lblFlightGroupNew.Enabled = (m_objFlightGroup Is Nothing)
        txtFlightGroupNew.Enabled = lblFlightGroupNew.Enabled
        cmdDelete.Enabled = Not (m_objFlightGroup Is Nothing)
        cmdRename.Enabled = Not (m_objFlightGroup Is Nothing)

        If Not (m_objFlightGroup Is Nothing) Then
            With m_objFlightGroup
                ' set up the data
                fgaMen.Clear()
                fgaWomen.Clear()
                ' The panels are refilled only for groups that are grouped by gender. Each
                ' flight's gender is taken from its first member. A Male first member sends the
                ' flight to the men panel and any other gender to the women panel. Flights with no
                ' members are skipped.
                If .GroupByGender Then
                    Dim objFlights As CFlights
                    Dim objFlight As CFlight
                    Dim objMembers As CFlightMembers

                    objFlights = .Flights()
                    For Each objFlight In objFlights
                        objMembers = objFlight.Members()
                        If objMembers.Count > 0 Then
                            If objMembers.Item(0).TournamentPlayer.Player.Gender = TPPGender.Male Then
                                fgaMen.LoadFlight(objFlight)
                            Else
                                fgaWomen.LoadFlight(objFlight)
                            End If
                        End If
                    Next
                End If
            End With
        End If

        ' restore the mouse
        SetWaitCursor(False)

        ' leave the form as it was
        m_bLoading = bOldLoading
    End Sub

#End Region

#Region "Data Create/Save Related"

    ''' <summary>
    ''' Returns False when validation fails. When the user declines to replace existing flights, no
    ''' Return statement is reached. On success, every existing flight in the group is cleared and
    ''' the flights are rebuilt from the panels, men first and then women. The progress bar runs 0,
    ''' 10, 20 and then up to 100.
    ''' </summary>
    Private Function CreateFlights() As Boolean
        If IsOK() Then
            Dim bOK As Boolean

            bOK = True
            If Not (m_objFlightGroup Is Nothing) Then
                If m_objFlightGroup.Flights.Count > 0 Then
                    bOK = (MessageBox.Show("Flights already exist in this group.  Would you like to remove the existing flights, and re-flight this group?", m_objTPP.Host.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes)
                End If
            End If
            If bOK Then
                Try
                    SetWaitCursor(True)
                    m_objTPP.Host.SetProgressBar(mc_szProgress, 0)

                    ' set up the flight group
                    If m_objFlightGroup Is Nothing Then
                        ' A new group gets fixed settings: size 16, by gender and age, size-based,
                        ' players only. The existing-group branch below resets the same settings
                        ' before the flights are cleared.
                        m_objFlightGroup = m_objFlightGroups.Add(txtFlightGroupNew.Text, _
                                16, TPPFlightMethod.ByGenderAge, TPPFlightSizeMethod.Size, _
                                True, TPPScoreType.GrossNet, TPPTieBreakMethod.None, _
                                True, False, Nothing, Nothing, True)
                    Else
                        With m_objFlightGroup
                            .Size = 16
                            .Method = TPPFlightMethod.ByGenderAge
                            .FlightSizeMethod = TPPFlightSizeMethod.Size
                            .Players = True
                            .GroupByGender = True
                            .Exempt = False
                            .Update(False)
                        End With
                    End If
                    m_objTPP.Host.SetProgressBar(mc_szProgress, 10)

                    ' set up the flights
                    Dim objFlights As CFlights = m_objFlightGroup.Flights()

                    objFlights.Clear()
                    Dim objPlayers As CTournamentPlayers = m_objTPP.Tournament.Players()
                    ' Players are sorted before any flight is built, so each flight's member
                    ' numbers follow this sorted order.
                    objPlayers.Sort(New CTournamentPlayersSort)
                    m_objTPP.Host.SetProgressBar(mc_szProgress, 20)

                    Dim nStep As Integer
                    nStep = fgaMen.FlightCount + fgaWomen.FlightCount
                    Dim nCurrentStep As Integer = 0
                    For i As Integer = 1 To fgaMen.FlightCount
                        BuildFlight(objPlayers, objFlights, fgaMen.StartAge(i), fgaMen.EndAge(i), fgaMen.Gender, fgaMen.NameValue(i))
                        nCurrentStep += 1
                        ' Spreads the last 80 percent across the flights. With 3 flights in total,
                        ' the first step gives 80*1/3 = 26.67, and Convert.ToInt32 rounds that to
                        ' 27, for 47. The last step gives exactly 100.
                        m_objTPP.Host.SetProgressBar(mc_szProgress, 20 + Convert.ToInt32((80 * nCurrentStep) / nStep))
                    Next
                    For i As Integer = 1 To fgaWomen.FlightCount
                        BuildFlight(objPlayers, objFlights, fgaWomen.StartAge(i), fgaWomen.EndAge(i), fgaWomen.Gender, fgaWomen.NameValue(i))
                        nCurrentStep += 1
                        m_objTPP.Host.SetProgressBar(mc_szProgress, 20 + Convert.ToInt32((80 * nCurrentStep) / nStep))
                    Next

                    MessageBox.Show(String.Format("{0} flight(s) have been created.", objFlights.Count), m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Stored so the form preselects this group the next time it opens.
                    FlightGroupIDLastUsed = m_objFlightGroup.FlightGroupID
                    Return True
                Catch ex As Exception
                    Throw ex
                Finally
                    ' Runs whether or not the build succeeded, clearing the progress bar and
                    ' restoring the cursor.
                    m_objTPP.Host.SetProgressBar(Nothing, 0)
                    SetWaitCursor(False)
                End Try
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The flight is created lazily, only when the first matching player is found, so an age range
    ''' with no players adds no flight. In that case the flight count in the success message is
    ''' lower than the number of ranges. Ages are inclusive at both ends. For example, a range of 10
    ''' to 12 takes ages 10, 11 and 12. Flight numbers and member numbers are assigned as the
    ''' collection count plus one.
    ''' </summary>
    Private Sub BuildFlight(ByVal objPlayers As CTournamentPlayers, ByVal objFlights As CFlights, ByVal nStart As Integer, ByVal nEnd As Integer, ByVal nGender As TPPGender, ByVal szName As String)
        Dim objFlight As CFlight = Nothing
        Dim objMembers As CFlightMembers = Nothing

        For Each objTPP As CTournamentPlayer In objPlayers
            With objTPP.Player
                If .Gender = nGender Then
                    If objTPP.Age >= nStart AndAlso objTPP.Age <= nEnd Then
                        If objFlight Is Nothing Then
                            objFlight = objFlights.Add(szName, objFlights.Count + 1, True)
                            objMembers = objFlight.Members
                        End If
                        objMembers.Add(objMembers.Count + 1, objTPP)
                    End If
                End If
            End With
        Next
    End Sub

#End Region

#End Region

#Region "Private Data Members"

    ''' <summary>
    ''' Raised while the form is being set up or a group is being loaded into the panels.
    ''' </summary>
    Private m_bLoading As Boolean = False
    Private m_objTPP As TPPFlightJunior
    Private m_bAdvanced As Boolean
    Private m_objFlightGroups As CFlightGroups
    ''' <summary>
    ''' The group currently chosen in the combo, or Nothing when "&lt;New&gt;" is selected. IsOK,
    ''' CreateFlights and the button states all branch on it.
    ''' </summary>
    Private m_objFlightGroup As CFlightGroup

#End Region

#Region "Event Handlers"

#Region "Control Events"

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        RemoveFlights()
    End Sub

    Private Sub cmdAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdvanced.Click
        m_bAdvanced = Not (m_bAdvanced)
        ' The new mode is also saved as the global preference, so it carries over to later
        ' sessions.
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.AdvancedFeatures, False) = m_bAdvanced
        SetupAdvanced()
    End Sub

    Private Sub cmdRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRename.Click
        Dim objForm As frmFlightRename
        objForm = New frmFlightRename(m_objFlightGroups, m_objFlightGroup)
        ' On OK, the group ID is saved and the combo is refilled so the new name appears. The
        ' selection is kept because it is restored by ID.
        If Forms.SetupModalDialog(objForm, True, Me) = System.Windows.Forms.DialogResult.OK Then
            FlightGroupIDLastUsed = m_objFlightGroup.FlightGroupID
            PopulateFlightGroups()
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' If SelectedIndex is negative, objFlightGroup keeps its default of Nothing. A change is
    ''' detected by comparing IDs rather than object references, so reselecting the same group does
    ''' not reload the panels.
    ''' </summary>
    Private Sub cboFlightGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFlightGroup.SelectedIndexChanged
        Dim objFlightGroup As CFlightGroup
        Dim bChange As Boolean

        ' get the new flight group object
        If cboFlightGroup.SelectedIndex >= 0 Then
            Dim nID As Integer

            nID = Convert.ToInt32(cboFlightGroup.Value)
            If nID > -1 Then
                objFlightGroup = m_objFlightGroups.Find(nID)
            Else
                objFlightGroup = Nothing
            End If
        End If

        ' check to see if the flight group changed
        If m_objFlightGroup Is Nothing AndAlso Not (objFlightGroup Is Nothing) Then
            bChange = True
        ElseIf Not (m_objFlightGroup Is Nothing) AndAlso objFlightGroup Is Nothing Then
            bChange = True
        ElseIf Not (m_objFlightGroup Is Nothing) AndAlso Not (objFlightGroup Is Nothing) Then
            bChange = m_objFlightGroup.FlightGroupID <> objFlightGroup.FlightGroupID
        Else
            bChange = False
        End If

        ' save the flight group object
        m_objFlightGroup = objFlightGroup

        ' setup the flights data if the flight group changed
        If bChange Then
            SetupScreenBasedOnFlightGroup()
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The form stays open when validation fails or the user declines to replace existing
        ' flights.
        If CreateFlights() Then
            Me.Close()
        End If
    End Sub

#End Region

#End Region

End Class
