' Criteria form for a pairing slick report: it lets the user pick courses and rounds, edit the
' heading lines, and then builds the report through CPairingSlickCanvas. The constructor caches
' the tournament's rounds, courses and pairings. SetupForm fills the course combos from the
' pairings, and each course combo's change handler refills its own round combo with the rounds
' played on that course. The heading text boxes use their Tag as an edited-by-user flag, so
' automatic refreshes of txtLine3 and txtLine7 leave typed text alone. RunReport reads the
' selected IDs and calls BuildSlick156, or BuildSlick312 when chk312 is checked, which also uses
' the 312 course and round selections.
Imports System.Text
Imports System.ComponentModel
Imports DataDynamics.ActiveReports

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Metadata
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Printing

Partial Public Class frmPairingSlick
    Inherits GARMEREX.Infrastructure.Reports.frmReportCriteria

#Region " Private properties and constants"
    ''' <summary>
    ''' Plugin object passed to the constructor; its Tournament feeds the cached collections below,
    ''' and its Host supplies preferences and the report engine.
    ''' </summary>
    Private m_objTPP As TPPPairingSlick
    ''' <summary>
    ''' Set by SetupForm; until then SavePreferences and LoadPreferences do nothing.
    ''' </summary>
    Private m_objReport As CReport
    Private m_objRounds As CTournamentRounds
    Private m_objCourses As CTournamentCourses
    ''' <summary>
    ''' Pairings drive both the course list and, for each course, the round list.
    ''' </summary>
    Private m_objPairings As CPairings

    ''' <summary>
    ''' Default heading text, written into the text boxes by SetupForm before MyBase.LoadPreferences
    ''' runs.
    ''' </summary>
    Private Const mc_szFreeTextLine1 As String = "Example Sports Federation, Federation Building, Sampleton, ZZ"
    Private Const mc_szFreeTextLine6 As String = "36 Hole Stroke Play Qualifying for Match Play"
    Private Const mc_szFreeTextLine5 As String = "Groupings and Starting Times"
#End Region

#Region " Constructors "
    ''' <summary>
    ''' The collections must be cached here because SetupForm, and the combo change handlers it
    ''' triggers, read them.
    ''' </summary>
    Public Sub New(ByVal objTPP As TPPPairingSlick)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetupPairingSlick(objTPP)

    End Sub
#End Region

#Region " Private functions"
    ''' <summary>
    ''' Called after selection changes so that cmdOK follows ValidateForm.
    ''' </summary>
    Private Sub EnableOK()
        cmdOK.Enabled = ValidateForm()
    End Sub
    ''' <summary>
    ''' Returns Nothing when the combo has no selection; otherwise the combo value is looked up as a
    ''' tournament course ID.
    ''' </summary>
    Private Function GetCourse(ByVal cbo As GARMEREXComboBox) As CTournamentCourse
        If cbo.SelectedIndex >= 0 Then
            Return m_objCourses.Find(Convert.ToInt32(cbo.Value), TPPTournamentCourseFind.ID)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Falls back to CityStateAP when nothing is selected; otherwise the value, loaded from the
    ''' enum names in SetupForm, is parsed back to the enum.
    ''' </summary>
    Private Function GetDetail() As TPPPairingSlickDetail
        If cboDetail.SelectedIndex < 0 Then Return TPPPairingSlickDetail.CityStateAP

        Return [Enum].Parse(GetType(TPPPairingSlickDetail), cboDetail.Value)
    End Function
    Private Function GetRound(ByVal cbo As GARMEREXComboBox) As CTournamentRound
        If cbo.SelectedIndex >= 0 Then
            Return m_objRounds.Find(Convert.ToInt32(cbo.Value), TPPTournamentRoundFind.ID)
        End If
        Return Nothing
    End Function
    Private Sub SetupPairingSlick(ByVal objTPP As TPPPairingSlick)
        m_objTPP = objTPP
        m_objRounds = objTPP.Tournament.Rounds
        m_objCourses = objTPP.Tournament.Courses
        m_objPairings = objTPP.Tournament.Pairings
    End Sub
    ''' <summary>
    ''' Refills a round combo with the rounds that have at least one pairing on the given course,
    ''' keeping only the Stroke, Qualifying, Match and MatchQualifying round types.
    ''' </summary>
    Private Sub PopulateRounds(ByVal cbo As GARMEREXComboBox, ByVal nCourseID As Integer)
        ' Keyed by the round's Round value, so the rounds come out in key order and each key
        ' appears once; the first pairing seen for a key supplies the round.
        Dim objRounds As New SortedList
        Dim objPair As CPairing
        Dim objRound As CTournamentRound
        Dim nRoundID As Integer
        Dim objSelectedRound As CTournamentRound

        For Each objPair In m_objPairings
            objRound = objPair.TournamentRound
            If objPair.TournamentCourse.TournamentCourseID = nCourseID Then
                Select Case objRound.RoundType
                    Case TPPRoundTypes.Stroke, TPPRoundTypes.Qualifying, _
                        TPPRoundTypes.Match, TPPRoundTypes.MatchQualifying
                        'OK
                    Case Else
                        objRound = Nothing
                End Select
                If Not objRound Is Nothing Then
                    ' The check is needed because SortedList.Add throws on a duplicate key.
                    If Not objRounds.Contains(objRound.Round) Then
                        objRounds.Add(objRound.Round, objPair.TournamentRound)
                    End If
                End If
            End If
        Next

        With cbo
            ' Remembers the current selection so it can be restored after the items are rebuilt;
            ' with no selection nRoundID stays 0.
            If .SelectedIndex >= 0 Then
                nRoundID = Convert.ToInt32(.Value)
            End If

            .BeginUpdate()
            .Items.Clear()

            For Each objSelectedRound In objRounds.Values
                ' An empty or missing Description falls back to DescriptionComputed; the item key
                ' is the round ID as text.
                If objSelectedRound.Description Is Nothing OrElse objSelectedRound.Description.Length = 0 Then
                    .AddItem(objSelectedRound.DescriptionComputed, objSelectedRound.TournamentRoundID.ToString)
                Else
                    .AddItem(objSelectedRound.Description, objSelectedRound.TournamentRoundID.ToString)
                End If
            Next

            ' If the previous round is still offered it stays selected; otherwise the first item
            ' is picked. For example, switching to a course that lacks the old round selects its
            ' lowest-keyed round.
            If .FindItem(nRoundID.ToString) Is Nothing Then
                If .Items.Count > 0 Then .SelectedIndex = 0
            Else
                .Value = nRoundID.ToString
            End If

            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' Copies the text and key of every item and selects the first one, which raises the
    ''' destination's SelectedIndexChanged handler and so refills its round combo.
    ''' </summary>
    Private Sub CopyCombo(ByVal cboSource As GARMEREXComboBox, ByVal cboDest As GARMEREXComboBox)
        Dim objItem As CItem

        With cboDest
            .BeginUpdate()
            .Items.Clear()
            For Each objItem In cboSource.Items
                .AddItem(objItem.Text, objItem.Key)
            Next
            If .Items.Count > 0 Then .SelectedIndex = 0
            .EndUpdate()
        End With
    End Sub
    ''' <summary>
    ''' Builds the course list once from the pairings, with one item per distinct TournamentCourseID
    ''' in the order first seen, then clones it into the other three course combos.
    ''' </summary>
    Private Sub PopulateCourses()
        Dim objPair As CPairing

        With cboFirst156Course
            .BeginUpdate()
            .Items.Clear()
            For Each objPair In m_objPairings
                If .FindItem(objPair.TournamentCourse.TournamentCourseID.ToString) Is Nothing Then
                    .AddItem(objPair.TournamentCourse.CourseObject.FullName, _
                        objPair.TournamentCourse.TournamentCourseID.ToString)
                End If
            Next
            ' Selecting index 0 raises cboFirst156Course_SelectedIndexChanged, which loads
            ' cboFirst156Round and the host club line.
            If .Items.Count > 0 Then .SelectedIndex = 0
            .EndUpdate()
        End With

        CopyCombo(cboFirst156Course, cboSecond156Course)
        CopyCombo(cboFirst156Course, cboFirst312Course)
        CopyCombo(cboFirst156Course, cboSecond312Course)
    End Sub
    ''' <summary>
    ''' With chk312 checked, txtLine2 and txtLine6 to txtLine8 are hidden and txtLine3 to txtLine5
    ''' are stacked straight under txtLine1. Unchecked, all eight boxes are stacked in order. The
    ''' hidden lines are the ones BuildSlick312 is not given.
    ''' </summary>
    Private Sub Setup312Slick()
        Dim fVisible As Boolean

        fVisible = Not (chk312.Checked)


        ' The second pair of selections can only be edited in 312 mode.
        grpFirst312.Enabled = chk312.Checked
        grpSecond312.Enabled = chk312.Checked

        txtLine2.ReadOnly = fVisible

        txtLine2.Visible = fVisible
        txtLine6.Visible = fVisible
        txtLine7.Visible = fVisible
        txtLine8.Visible = fVisible

        If fVisible Then
            txtLine2.Top = txtLine1.Top + txtLine1.Height
            txtLine3.Top = txtLine2.Top + txtLine2.Height
            txtLine4.Top = txtLine3.Top + txtLine3.Height
            txtLine5.Top = txtLine4.Top + txtLine4.Height
            txtLine6.Top = txtLine5.Top + txtLine5.Height
            txtLine7.Top = txtLine6.Top + txtLine6.Height
            txtLine8.Top = txtLine7.Top + txtLine7.Height
        Else
            txtLine3.Top = txtLine1.Top + txtLine1.Height
            txtLine4.Top = txtLine3.Top + txtLine3.Height
            txtLine5.Top = txtLine4.Top + txtLine4.Height
        End If
    End Sub
    ''' <summary>
    ''' Joins the start dates of the two 156 rounds, each shown as weekday, month and day plus an
    ''' ordinal suffix. For example, days 21 and 22 end in "21st and ... 22nd". Returns Nothing
    ''' unless both rounds are selected.
    ''' </summary>
    Private Function SelectedRoundDisplay() As String
        Dim objRound1 As CTournamentRound
        Dim objRound2 As CTournamentRound
        Dim sb As StringBuilder
        Dim sb2 As StringBuilder

        objRound1 = GetRound(cboFirst156Round)
        objRound2 = GetRound(cboSecond156Round)

        If Not (objRound1 Is Nothing) AndAlso Not (objRound2 Is Nothing) Then
            sb = New StringBuilder
            sb2 = sb

            sb2.Append(objRound1.DatePlayedBegin.ToString("dddd, MMMM d"))
            sb2.Append(NumberSuffix(objRound1.DatePlayedBegin.Day))
            sb2.Append(" and ")
            sb2.Append(objRound2.DatePlayedBegin.ToString("dddd, MMMM d"))
            sb2.Append(NumberSuffix(objRound2.DatePlayedBegin.Day))

            Return sb2.ToString
        End If

        Return Nothing

    End Function
    ''' <summary>
    ''' Fills txtLine7 from SelectedRoundDisplay unless the user has typed into it. The Tag is reset
    ''' to False after the Text assignment because that assignment raises FreeText_TextChanged,
    ''' which sets the Tag to True.
    ''' </summary>
    Private Function SetupSelectedRoundDisplay() As String


        If txtLine7.Tag Is Nothing OrElse (Not (Convert.ToBoolean(txtLine7.Tag))) Then
            txtLine7.Text = SelectedRoundDisplay()
            txtLine7.Tag = False
        End If
    End Function

    ''' <summary>
    ''' Follows the same edited-flag rule as SetupSelectedRoundDisplay. It writes the club name of
    ''' the course in cboFirst156Course, whichever course combo triggered the call.
    ''' </summary>
    Private Function SetupHostClubDisplay() As String


        If txtLine3.Tag Is Nothing OrElse (Not (Convert.ToBoolean(txtLine3.Tag))) Then
            txtLine3.Text = GetCourse(cboFirst156Course).CourseObject.CourseClub.Name
            txtLine3.Tag = False
        End If
    End Function
    ''' <summary>
    ''' Returns the English ordinal suffix. The teens are handled first: 12 gives "th" from the Mod
    ''' 100 test, while 22 falls through to Mod 10 = 2 and gives "nd".
    ''' </summary>
    Private Function NumberSuffix(ByVal nVal As Integer) As String
        Select Case nVal Mod 100
            Case 11, 12, 13
                Return "th"
        End Select
        Select Case nVal Mod 10
            Case 0, 4, 5, 6, 7, 8, 9
                Return "th"
            Case 1
                Return "st"
            Case 2
                Return "nd"
            Case 3
                Return "rd"
        End Select
    End Function
#End Region

#Region " Overrides "
    ''' <summary>
    ''' Delegates to the host, which is keyed by this form and the current report.
    ''' </summary>
    Public Overrides Sub SavePreferences()
        If Not m_objReport Is Nothing Then
            Me.m_objTPP.Host.SavePreferences(Me, m_objReport, Nothing)
        End If
    End Sub
    Public Overrides Sub LoadPreferences()
        If Not m_objReport Is Nothing Then
            Me.m_objTPP.Host.LoadPreferences(Me, m_objReport)
        End If
    End Sub
    ''' <summary>
    ''' The order matters. Courses load first so that their change handlers fill the round combos,
    ''' and the defaults are set next. MyBase.LoadPreferences runs after them so saved values can
    ''' replace the defaults, and only then are the layout and the OK state recomputed.
    ''' </summary>
    Public Overrides Sub SetupForm(ByVal objReport As CReport)
        Dim dt As System.Globalization.DaylightTime

        SetWaitCursor(True)

        m_objReport = objReport

        PopulateCourses()

        cboNumber.LoadFromEnum(GetType(TPPPairingSlickNumber), True)
        cboDetail.LoadFromEnum(GetType(TPPPairingSlickDetail), True)

        cboDetail.Value = TPPPairingSlickDetail.CityStateAP.ToString

        ' With two or more courses the pairs alternate: cboFirst156Course and cboSecond312Course
        ' take the first course, and the other two take the second. Each assignment raises the
        ' handler that reloads the matching round combo.
        Select Case cboFirst156Course.Items.Count
            Case Is >= 2
                cboFirst156Course.SelectedIndex = 0
                cboSecond312Course.SelectedIndex = 0
                cboSecond156Course.SelectedIndex = 1
                cboFirst312Course.SelectedIndex = 1
        End Select

        ' The round defaults pick the first and second items. Each is guarded by that combo's own
        ' item count, since each list depends on its own course.
        Select Case cboFirst156Round.Items.Count
            Case Is >= 2
                cboFirst156Round.SelectedIndex = 0
                If cboSecond156Round.Items.Count > 1 Then cboSecond156Round.SelectedIndex = 1
                If cboFirst312Round.Items.Count > 0 Then cboFirst312Round.SelectedIndex = 0
                If cboSecond312Round.Items.Count > 1 Then cboSecond312Round.SelectedIndex = 1
        End Select

        txtLine1.Text = mc_szFreeTextLine1
        txtLine2.Text = m_objTPP.Tournament.Name
        txtLine4.Text = TournamentDateRange(m_objRounds)
        txtLine5.Text = mc_szFreeTextLine5
        txtLine6.Text = mc_szFreeTextLine6

        ' Shows the local zone's daylight name, upper-cased, when now falls inside this year's
        ' daylight period; otherwise it shows the standard name.
        dt = TimeZone.CurrentTimeZone.GetDaylightChanges(Now.Year)
        If Date.Compare(dt.Start, Date.Now) <= 0 AndAlso _
            Date.Compare(dt.End, Date.Now) >= 0 Then
            txtLine8.Text = TimeZone.CurrentTimeZone.DaylightName.ToUpper
        Else
            txtLine8.Text = TimeZone.CurrentTimeZone.StandardName.ToUpper
        End If

        MyBase.LoadPreferences()

        Setup312Slick()

        EnableOK()

        ' With no course or no round to offer, the load status becomes NoData and the base
        ' SetupForm is not called.
        If cboFirst156Course.Items.Count = 0 OrElse _
            cboFirst156Round.Items.Count = 0 Then
            Me.LoadStatus = frmReportCriteria.GARMEREXReportLoadStatus.NoData
        Else
            MyBase.SetupForm(objReport)
        End If

        SetWaitCursor(False)
    End Sub
    ''' <summary>
    ''' Reads the selected IDs from the combo values and hands them, with the heading lines and
    ''' options, to the canvas. The 312 selections are read only when chk312 is checked.
    ''' BuildSlick312 gets no logos and only txtLine1, txtLine3, txtLine4 and txtLine5, while
    ''' BuildSlick156 gets both report logos and all eight lines.
    ''' </summary>
    Public Overrides Function RunReport() As ActiveReport
        Dim nFirstCourseID As Integer
        Dim nSecondCourseID As Integer
        Dim n312FirstCourseID As Integer
        Dim n312SecondCourseID As Integer
        Dim nFirstRoundID As Integer
        Dim nSecondRoundID As Integer
        Dim n312FirstRoundID As Integer
        Dim n312SecondRoundID As Integer
        Dim eNumber As TPPPairingSlickNumber

        Dim objReportEngine As CReportEngine
        Dim objLogos As CLogo
        Dim objCanvas As CPairingSlickCanvas
        Dim imgELDETIALogo As Image
        Dim imgPrivoniaLogo As Image

        objReportEngine = CType(m_objTPP.Host.ReportEngine, CReportEngine)
        objLogos = objReportEngine.Logos

        objCanvas = New CPairingSlickCanvas
        With objLogos
            imgELDETIALogo = .Logo(ReportLogoPosition.Logo1)
            imgPrivoniaLogo = .Logo(ReportLogoPosition.Logo2)
        End With

        nFirstRoundID = Convert.ToInt32(Me.cboFirst156Round.Value)
        nSecondRoundID = Convert.ToInt32(Me.cboSecond156Round.Value)
        nFirstCourseID = Convert.ToInt32(Me.cboFirst156Course.Value)
        nSecondCourseID = Convert.ToInt32(Me.cboSecond156Course.Value)

        ' cboNumber was loaded from the TPPPairingSlickNumber names, so its value parses back to
        ' that enum.
        eNumber = [Enum].Parse(GetType(TPPPairingSlickNumber), cboNumber.Value)

        If chk312.Checked Then
            n312FirstRoundID = Convert.ToInt32(Me.cboFirst312Round.Value)
            n312SecondRoundID = Convert.ToInt32(Me.cboSecond312Round.Value)
            n312FirstCourseID = Convert.ToInt32(Me.cboFirst312Course.Value)
            n312SecondCourseID = Convert.ToInt32(Me.cboSecond312Course.Value)
            Return objCanvas.BuildSlick312(m_objTPP, Nothing, Nothing, m_objPairings, m_objRounds, _
                nFirstRoundID, nFirstCourseID, nSecondRoundID, nSecondCourseID, _
                    n312FirstRoundID, n312FirstCourseID, n312SecondRoundID, n312SecondCourseID, _
                    TPPPairingSlickName.FirstLast, TPPPairingSlickName.LastFirst, GetDetail, eNumber, _
                    txtLine1.Text, txtLine3.Text, txtLine4.Text, txtLine5.Text, chkMarkAmateur.Checked)
        Else
            Return objCanvas.BuildSlick156(m_objTPP, imgELDETIALogo, imgPrivoniaLogo, m_objPairings, m_objRounds, _
                nFirstRoundID, nFirstCourseID, nSecondRoundID, nSecondCourseID, _
                TPPPairingSlickName.FirstLast, TPPPairingSlickName.LastFirst, GetDetail, eNumber, _
                txtLine1.Text, txtLine2.Text, txtLine3.Text, txtLine4.Text, _
                txtLine5.Text, txtLine6.Text, txtLine7.Text, txtLine8.Text, chkMarkAmateur.Checked)
        End If


    End Function
#End Region

#Region " Event Handlers "
    ''' <summary>
    ''' Any of the four round combos refreshes txtLine7, although its text only uses the two 156
    ''' rounds.
    ''' </summary>
    Private Sub Round_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFirst156Round.SelectedIndexChanged, _
        cboSecond156Round.SelectedIndexChanged, cboFirst312Round.SelectedIndexChanged, cboSecond312Round.SelectedIndexChanged

        SetupSelectedRoundDisplay()
        EnableOK()
    End Sub
    ''' <summary>
    ''' Marks a text box as edited. Text assignments made in code also raise this event, so code
    ''' that fills a box automatically must clear the Tag afterwards.
    ''' </summary>
    Private Sub FreeText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLine1.TextChanged, _
        txtLine2.TextChanged, txtLine3.TextChanged, _
        txtLine4.TextChanged, txtLine5.TextChanged, txtLine6.TextChanged, txtLine7.TextChanged, _
        txtLine8.TextChanged
        CType(sender, GARMEREXTextbox).Tag = True
    End Sub
    ''' <summary>
    ''' The form is valid when all four 156 combos have a selection and, in 312 mode, all four 312
    ''' combos as well.
    ''' </summary>
    Public Overrides Function ValidateForm() As Boolean
        Dim fValid As Boolean

        fValid = Not (cboFirst156Course.SelectedIndex < 0 OrElse cboFirst156Round.SelectedIndex < 0 OrElse _
            cboSecond156Course.SelectedIndex < 0 OrElse cboSecond156Round.SelectedIndex < 0)

        If fValid Then
            If chk312.Checked Then
                fValid = Not (cboFirst312Course.SelectedIndex < 0 OrElse cboSecond312Course.SelectedIndex < 0 OrElse _
                    cboFirst312Round.SelectedIndex < 0 OrElse cboSecond312Round.SelectedIndex < 0)
            End If
        End If
        Return fValid
    End Function

    ''' <summary>
    ''' Reloads the paired round combo for the newly chosen course; with no selection, nCourseID
    ''' stays 0.
    ''' </summary>
    Private Sub cboFirst156Course_SelectedIndexChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cboFirst156Course.SelectedIndexChanged

        Dim nCourseID As Integer

        If cboFirst156Course.SelectedIndex >= 0 Then nCourseID = Convert.ToInt32(cboFirst156Course.Value)
        PopulateRounds(cboFirst156Round, nCourseID)
        SetupHostClubDisplay()
        EnableOK()
    End Sub

    ''' <summary>
    ''' The remaining course handlers follow the same pattern, each refilling its own round combo.
    ''' </summary>
    Private Sub cboSecond156Course_SelectedIndexChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cboSecond156Course.SelectedIndexChanged

        Dim nCourseID As Integer

        If cboSecond156Course.SelectedIndex >= 0 Then nCourseID = Convert.ToInt32(cboSecond156Course.Value)
        PopulateRounds(cboSecond156Round, nCourseID)
        SetupHostClubDisplay()
        EnableOK()
    End Sub

    Private Sub cboFirst312Course_SelectedIndexChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cboFirst312Course.SelectedIndexChanged

        Dim nCourseID As Integer

        If cboFirst312Course.SelectedIndex >= 0 Then nCourseID = Convert.ToInt32(cboFirst312Course.Value)
        PopulateRounds(cboFirst312Round, nCourseID)
        SetupHostClubDisplay()
        EnableOK()
    End Sub

    Private Sub cboSecond312Course_SelectedIndexChanged(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles cboSecond312Course.SelectedIndexChanged

        Dim nCourseID As Integer

        If cboSecond312Course.SelectedIndex >= 0 Then nCourseID = Convert.ToInt32(cboSecond312Course.Value)
        PopulateRounds(cboSecond312Round, nCourseID)
        SetupHostClubDisplay()
        EnableOK()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Only relayouts the heading lines and enables or disables the 312 groups.
    ''' </summary>
    Private Sub chk312_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk312.CheckedChanged
        Setup312Slick()
    End Sub
#End Region 

End Class
