' Edits a tournament's header fields and its list of rounds, then saves them through the business
' layer. The constructor fills the gender and gross/net combos and the rounds grid; the grid is
' loaded from the given tournament, or holds one default stroke round when the tournament is
' Nothing. While the user edits, grid events add or cut rows for bracket-style round types, lock
' the rows that follow through a hidden flag column, and carry hole, tee, side and date changes on
' to later rows. OK runs UpdateTournament, which validates the input, creates or updates the
' tournament with its courses, tees and rounds, removes surplus rounds and stores the gross/net
' choice as a preference, and then publishes the tournament through g_objTournament.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' Dialog or MDI child built on a template with buttons at the bottom; cmdOK's caption switches
''' between OK, Next and Finish depending on wizard mode and on what the grid holds.
''' </summary>
Public Class frmTournament
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Private Private Declarations "
#Region " Declarations "

	'Declare Constants for Round Types
	Const mc_szRoundTypeStroke As String = "Stroke"
    ''' <summary>
    ''' These texts are shown in the grid combos and also compared with grid cell values by
    ''' TranslateRoundType, GetRoundDetail and the Adjust routines, so changing one also changes
    ''' which rows match.
    ''' </summary>
    Const mc_szRoundTypeMatch As String = "Match"
    Const mc_szRoundTypeRoundRobin As String = "Round Robin"
    Const mc_szRoundTypeLeaguePlay As String = "League Play"
    Const mc_szRoundTypeCupMatch As String = "Cup Match"
    Const mc_szRoundTypePoints As String = "Points"
    Const mc_szRoundTypeStableford As String = "Stableford"
    Const mc_szRoundTypeChicago As String = "Chicago Quota"
    Const mc_szRoundTypeCollege As String = "College"

    ''' <summary>
    ''' Detail options for the round types; Stroke has this single detail, and Gross/Net scoring
    ''' itself is chosen with cboGrossNet rather than per round.
    ''' </summary>
    Const mc_szGrossOrNet As String = "Gross/Net"
    Const mc_szGrossOnly As String = "Gross Only"
    Const mc_szNetOnly As String = "Net Only"

    ''' <summary>
    ''' Match detail stages, largest first; AdjustMatchRounds turns the chosen starting stage into
    ''' one grid row per stage down to Final.
    ''' </summary>
    Const mc_szMatch64 As String = "Round of 64"
    Const mc_szMatch32 As String = "Round of 32"
    Const mc_szMatch16 As String = "Round of 16"
    Const mc_szMatch8 As String = "Quarterfinal"
    Const mc_szMatch4 As String = "Semifinal"
    Const mc_szMatch2 As String = "Final"

    ''' <summary>
    ''' Suffix of round-robin detail text such as "6 per flight"; AdjustGridRounds reads the number
    ''' back by splitting the text on the first space.
    ''' </summary>
    Const mc_szRoundRobin As String = "per flight"
    Const mc_szLeaguePlay As String = "League Play"

	Const mc_szProgressSaving As String = "Saving..."

	''' <summary>
	''' Nothing stands for a new tournament; UpdateTournament then assigns the tournament it
	''' creates.
	''' </summary>
	Private m_objTournament As CTournament
	Private m_bWizard As Boolean
	''' <summary>
	''' m_bNet and m_bPoints are set only in cmdOk_Click after a successful save, so the Net and
	''' Points properties read False before that.
	''' </summary>
	Private m_bNet As Boolean
	Private m_bPoints As Boolean


	''' <summary>
	''' The fields must be assigned before StartSetupForm runs, because it reads m_bWizard for the
	''' control box and the grid setup reads m_objTournament to decide between loading rounds and
	''' seeding a default row.
	''' </summary>
	Public Sub New(ByVal Tournament As CTournament, ByVal bWizard As Boolean)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		Application.DoEvents()

		SetWaitCursor(True)

		m_bWizard = bWizard
		m_objTournament = Tournament

		StartSetupForm()
		SetWaitCursor(False)

	End Sub

    ''' <summary>
    ''' Date editor for the DateBegin and DateEnd columns; it is created in SetUpGrid and driven by
    ''' the StartEdit, KeyPress, AfterScroll and ValueChanged handlers.
    ''' </summary>
    Private WithEvents m_objEditor As GARMEREX.Infrastructure.FlexGrid.CFlexGridCustomEditDateTime

#End Region
#End Region
#Region " Private Enums "
    ''' <summary>
    ''' Values are used directly as grid column indices, so the grid's columns must be in this
    ''' order; Round is index 0, which the column-copy loops skip by starting at 1. The IDTree
    ''' columns hold a tee serialised by modUtilities, the Side columns a TPPSide stored as Integer,
    ''' and BlockCellEdit a Boolean that locks the type and detail cells.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Round
        DateBegin
        DateEnd
        Holes
        RoundType
        RoundDetail
        MenCourse
        WomenCourse
        MenCourseIDTree
        WomenCourseIDTree
        MenSide
        WomenSide
        BlockCellEdit
    End Enum
    ''' <summary>
    ''' The member names, not the descriptions, are what GetGrossNetOption parses and what the saved
    ''' preference is compared with.
    ''' </summary>
    Private Enum GrossNetOptions
        <System.ComponentModel.DescriptionAttribute("Gross and Net")> GrossNet
        <System.ComponentModel.DescriptionAttribute("Gross Only")> Gross
        <System.ComponentModel.DescriptionAttribute("Net Only")> Net
    End Enum
#End Region

#Region " Properties "
    ''' <summary>
    ''' True unless the gross/net choice was Gross only at the time OK succeeded.
    ''' </summary>
    Public ReadOnly Property Net() As Boolean
        Get
            Return m_bNet
        End Get
    End Property
    ''' <summary>
    ''' True when some grid row had the Points round type at the time OK succeeded.
    ''' </summary>
    Public ReadOnly Property Points() As Boolean
        Get
            Return m_bPoints
        End Get
    End Property

    ''' <summary>
    ''' Setting this only replaces the reference; the grid is not reloaded.
    ''' </summary>
    Public Overloads Property Tournament() As CTournament
        Get
            Return m_objTournament
        End Get
        Set(ByVal Value As CTournament)
            m_objTournament = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this only changes the flag; the control box and the OK caption are updated only when
    ''' StartSetupForm or SetupButtons run again.
    ''' </summary>
    Public Property Wizard() As Boolean
        Get
            Return m_bWizard
        End Get
        Set(ByVal Value As Boolean)
            m_bWizard = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Turns a stored or current combo value into the enum; Nothing means read the combo, and
    ''' Nothing or an empty string yields GrossNet, so a missing preference counts as Gross and Net.
    ''' </summary>
    Private Function GetGrossNetOption(Optional ByVal szValue As String = Nothing) As GrossNetOptions
        If szValue Is Nothing Then szValue = cboGrossNet.Value
        If szValue Is Nothing OrElse szValue.Length = 0 Then Return GrossNetOptions.GrossNet
        ' Enum.Parse matches member names case-sensitively and throws ArgumentException for text
        ' that is not a member name.
        Return CType(System.Enum.Parse(GetType(GrossNetOptions), szValue), GrossNetOptions)
    End Function

	''' <summary>
	''' One-time setup called from the constructor.
	''' </summary>
	Private Sub StartSetupForm()

		' In wizard mode the window has no control box, so it is left through the bottom buttons.
		Me.ControlBox = Not m_bWizard

        With Me.gcboGender
            .AddItem("Men", TPPGender.Male)
            .AddItem("Women", TPPGender.Female)
            .AddItem("Mixed", TPPGender.Mixed)
            .SelectedIndex = 0
        End With

        ' The gross/net combo is filled from GrossNetOptions, so its values match the member names
        ' that GetGrossNetOption parses.
        cboGrossNet.LoadFromEnum(GetType(GrossNetOptions), True)
  
        ' The grid is set up before the buttons because SetupButtons, through IsNextButtonNeeded,
        ' reads the round types in the grid.
        Me.SetUpGrid()
		Me.SetupButtons()

	End Sub

	''' <summary>
	''' Copies the tournament header into the controls and writes one grid row per stored round,
	''' with grid row n holding round number n.
	''' </summary>
	Private Sub FillTournamentInfo()

		Dim bAlternate As Boolean
		Dim nRoundCount As Integer
		Dim nIndex As Integer
		Dim objTeeMen As CCourseTee
		Dim objTeeWomen As CCourseTee
		Dim szRoundType As String
		Dim objRound As CTournamentRound
		Dim eRoundType As GARMEREX.TPP.BusinessLayer.TPPRoundTypes
        ' The saved gross/net choice is keyed by tournament ID, form name and combo name; when one
        ' exists, the first entry is normalised through GetGrossNetOption before it is shown.
        Dim objPreferences As New GARMEREX.TPP.Infrastructure.TPPPreferences(m_objTournament.TournamentID, Nothing, Me.Name, cboGrossNet.Name, Nothing, False)

        If objPreferences.Count > 0 Then cboGrossNet.Value = GetGrossNetOption(objPreferences(0).ValueString).ToString()
        objPreferences = Nothing

		With m_objTournament
			txtTournamentName.Text = .Name
			Me.gcboGender.Value = .Gender
			txtTournamentDescription.Text = .Description
			txtTournamentHost.Text = .Host
            txtSponsor.Text = .Sponsor
            cneEntryAm.Value = .EntryFeeAmateur
            cneEntryPro.Value = .EntryFeePro

			'Fill in rounds
			nRoundCount = .Rounds.Count
            txtRound.Text = nRoundCount.ToString()

		End With

		With Me.grdRounds
			' With one fixed header row, data rows 1..n line up with round numbers 1..n, which the
			' loop below depends on.
			.Rows.Count = .Rows.Fixed + nRoundCount

			For nIndex = 1 To nRoundCount

				' Rounds are looked up by round number rather than by list position.
				objRound = m_objTournament.Rounds.Find(nIndex, TPPTournamentRoundFind.Round)

				.Item(nIndex, GARMEREXGridColumns.Round) = nIndex
				.Item(nIndex, GARMEREXGridColumns.DateBegin) = objRound.DatePlayedBegin
                .Item(nIndex, GARMEREXGridColumns.DateEnd) = objRound.DatePlayedEnd
                ' The enum is stored as its integer value; UpdateTournament casts the cell back to
                ' TPPRoundLengths.
                .Item(nIndex, GARMEREXGridColumns.Holes) = CInt(objRound.RoundLength)

				'Determine if block cell editing should be used
                Select Case objRound.RoundType
                    ' bAlternate starts False and is never reset, so only the first bracket-style
                    ' round in the list stays editable; every later Match, Cup Match, League or
                    ' Round Robin row is locked, even with stroke rounds in between.
                    Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Match, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.CupMatch, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.League, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.RoundRobin
                        .Item(nIndex, GARMEREXGridColumns.BlockCellEdit) = bAlternate
                        bAlternate = True
                    Case Else
                        .Item(nIndex, GARMEREXGridColumns.BlockCellEdit) = False
                End Select

				szRoundType = Me.TranslateRoundType(objRound.RoundType)
				.Item(nIndex, GARMEREXGridColumns.RoundType) = szRoundType
                ' The detail comes from the stored round, so for example a Match round shows its
                ' computed description and a round robin shows the flight size.
                .Item(nIndex, GARMEREXGridColumns.RoundDetail) = GetRoundDetail(objRound, nRoundCount)

                ' A round with no men's tee shows the default tee from GetFirstTee, so saving
                ' without changes would attach that tee to the round.
                If objRound.TeeMen Is Nothing Then
                    objTeeMen = GetFirstTee(TPPGender.Male)
                Else
                    objTeeMen = objRound.TeeMen.TeeObject
                End If

				' When no tee is found, the course, tree and side cells stay empty, and
				' UpdateTournament later refuses to save that round for the gender.
				If Not objTeeMen Is Nothing Then
                    .Item(nIndex, GARMEREXGridColumns.MenCourse) = objTeeMen.FullName(False) & GetSideString(objRound.SideMen)
					.Item(nIndex, GARMEREXGridColumns.MenCourseIDTree) = modUtilities.GetCourseTreeString(objTeeMen)
                    .Item(nIndex, GARMEREXGridColumns.MenSide) = CType(objRound.SideMen, Integer)
                    objTeeMen = Nothing
				End If

                If objRound.TeeWomen Is Nothing Then
                    objTeeWomen = GetFirstTee(TPPGender.Female)
                Else
                    objTeeWomen = objRound.TeeWomen.TeeObject
                End If

                If Not objTeeWomen Is Nothing Then
                    .Item(nIndex, GARMEREXGridColumns.WomenCourse) = objTeeWomen.FullName(False) & GetSideString(objRound.SideWomen)
                    .Item(nIndex, GARMEREXGridColumns.WomenCourseIDTree) = modUtilities.GetCourseTreeString(objTeeWomen)
                    .Item(nIndex, GARMEREXGridColumns.WomenSide) = CType(objRound.SideWomen, Integer)
                    objTeeWomen = Nothing
                End If
            Next
		End With

	End Sub

	#Region " Grid Functions "
	''' <summary>
	''' Creates the date editor, fills the round-type combo list and then either seeds one default
	''' round for a new tournament or loads the existing rounds.
	''' </summary>
	Private Sub SetUpGrid()

		Dim objTeeMen As CCourseTee
		Dim objTeeWomen As CCourseTee
		Dim szDetail As String
		Dim dtNow As Date

		With Me.grdRounds

            m_objEditor = New GARMEREX.Infrastructure.FlexGrid.CFlexGridCustomEditDateTime(Me.grdRounds, CType(18, C1.Win.C1Input.FormatTypeEnum), True, False)

			Dim objBuilder As New Text.StringBuilder


			'Set up combo options
            objBuilder.Append(mc_szRoundTypeStroke)
            objBuilder.Append("|")
            objBuilder.Append(mc_szRoundTypeMatch)
            objBuilder.Append("|")
            objBuilder.Append(mc_szRoundTypeRoundRobin)
            objBuilder.Append("|")
            objBuilder.Append(mc_szLeaguePlay)
            objBuilder.Append("|")
            objBuilder.Append(mc_szRoundTypeCupMatch)
            objBuilder.Append("|")
            objBuilder.Append(mc_szRoundTypeCollege)
            objBuilder.Append("|")
            objBuilder.Append(mc_szRoundTypePoints)

			.Cols(GARMEREXGridColumns.RoundType).ComboList = objBuilder.ToString

			objBuilder = Nothing

			' New tournament: a single 18-hole stroke round dated today, played on the default
			' tees found by GetFirstTee.
			If m_objTournament Is Nothing Then
				objTeeMen = Me.GetFirstTee(TPPGender.Male)
				objTeeWomen = Me.GetFirstTee(TPPGender.Female)
				.Rows.Count = 2
				.Item(1, GARMEREXGridColumns.Round) = 1
				.Item(1, GARMEREXGridColumns.DateBegin) = Now.Date
				.Item(1, GARMEREXGridColumns.DateEnd) = Now.Date
				.Item(1, GARMEREXGridColumns.Holes) = 18

				.Item(1, GARMEREXGridColumns.RoundType) = mc_szRoundTypeStroke
				szDetail = Me.GetRoundDetail(mc_szRoundTypeStroke)
				.Item(1, GARMEREXGridColumns.RoundDetail) = szDetail

				If Not objTeeMen Is Nothing Then
					.Item(1, GARMEREXGridColumns.MenCourse) = objTeeMen.FullName(False)
					.Item(1, GARMEREXGridColumns.MenCourseIDTree) = modUtilities.GetCourseTreeString(objTeeMen)
				End If
                ' The side is set to 18 holes even when no tee was found, so the side column is
                ' never empty in the default row.
                .Item(1, GARMEREXGridColumns.MenSide) = CType(TPPSide.Side18, Integer)

				If Not objTeeWomen Is Nothing Then
					.Item(1, GARMEREXGridColumns.WomenCourse) = objTeeWomen.FullName(False)
					.Item(1, GARMEREXGridColumns.WomenCourseIDTree) = modUtilities.GetCourseTreeString(objTeeWomen)
				End If
                .Item(1, GARMEREXGridColumns.WomenSide) = CType(TPPSide.Side18, Integer)

                objTeeMen = Nothing
                objTeeWomen = Nothing

            Else
                ' Existing tournament: the grid rows come from its stored rounds.
                Me.FillTournamentInfo()

			End If

		End With

    End Sub

	''' <summary>
	''' Fills the default tees into round 1 only where its course cell is empty; the men's side is
	''' reset to 18 holes in every case, the women's side is left as it is.
	''' </summary>
	Private Sub ResetTees()

		Dim objTeeMen As CCourseTee

		Dim objTeeWomen As CCourseTee

		objTeeMen = Me.GetFirstTee(TPPGender.Male)
        objTeeWomen = Me.GetFirstTee(TPPGender.Female)

		With Me.grdRounds

			If Not (objTeeMen Is Nothing) And (.Item(1, GARMEREXGridColumns.MenCourse) Is Nothing) Then     'Only set if this is the first round!
                .Item(1, GARMEREXGridColumns.MenCourse) = objTeeMen.FullName(False)
                .Item(1, GARMEREXGridColumns.MenCourseIDTree) = modUtilities.GetCourseTreeString(objTeeMen)
            End If
            .Item(1, GARMEREXGridColumns.MenSide) = CType(TPPSide.Side18, Integer)

            If Not (objTeeWomen Is Nothing) And (.Item(1, GARMEREXGridColumns.WomenCourse) Is Nothing) Then
                .Item(1, GARMEREXGridColumns.WomenCourse) = objTeeWomen.FullName(False)
                .Item(1, GARMEREXGridColumns.WomenCourseIDTree) = modUtilities.GetCourseTreeString(objTeeWomen)
            End If

		End With

	End Sub

	#End Region

    ''' <summary>
    ''' The caption is Next in wizard mode when a further wizard step applies (see
    ''' IsNextButtonNeeded), Finish in wizard mode otherwise, and OK outside the wizard.
    ''' </summary>
    Private Sub SetupButtons()
        If m_bWizard Then
            If IsNextButtonNeeded() Then
                Me.cmdOK.Text = "Next"
            Else
                Me.cmdOK.Text = "Finish"
            End If
        Else
            Me.cmdOK.Text = "OK"
        End If

        ' The form's size handler is called directly once the caption has changed.
        FormSizeChanged(Me, Nothing)

    End Sub

#Region " Event Handlers "
    ''' <summary>
    ''' Saves and, only on success, records the scoring flags, makes the tournament global and
    ''' refreshes the main window before the form closes.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        SetWaitCursor(True)

        ' UpdateTournament returns False when a validation check stops it, and the form then stays
        ' open for correction.
        If UpdateTournament() Then
            m_bPoints = IsStableFord()
            ' Gross and Net and Net Only both count as net scoring.
            m_bNet = (Me.GetGrossNetOption <> GrossNetOptions.Gross)
            ' The global is assigned first because SetupTournamentDisplay runs right after it.
            g_objTournament = m_objTournament
            g_frmMain.SetupTournamentDisplay()
            ' Shown modally there is no MDI parent, and setting DialogResult closes the dialog; as
            ' an MDI child the form closes itself.
            If MdiParent Is Nothing Then
                DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.Close()
            End If
        End If

        SetWaitCursor(False)
    End Sub
    ''' <summary>
    ''' Nothing is written; m_objTournament keeps whatever it held when the form was opened.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If MdiParent Is Nothing Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Resizes the grid to the round count typed in txtRound, filling new rows from the last
    ''' existing row.
    ''' </summary>
    Private Sub btnSetRounds_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSetRounds.Click

        Dim nNewRoundCount As Integer
        Dim nIndex As Integer
        Dim nLastRowIndex As Integer
        Dim szType As String
        Dim szRoundDetail As String
        Dim nLoopCount As Integer

        If Me.txtRound.Text IsNot Nothing AndAlso Me.txtRound.Text.Length > 0 Then
            ' The text must be an integer; Convert.ToInt32 throws FormatException for other text.
            nNewRoundCount = Convert.ToInt32(Me.txtRound.Text)
            If nNewRoundCount > 0 Then
                With Me.grdRounds
                    ' The last row is the template for every new row.
                    nLastRowIndex = .Rows.Count - 1
                    szType = CType(.Item(nLastRowIndex, GARMEREXGridColumns.RoundType), String)
                    'Exit this routine if there are multiple rounds of matchplay
                    If szType = Me.mc_szRoundTypeMatch Or szType = Me.mc_szRoundTypeRoundRobin Then Exit Sub

                    'If we are here, the number of rounds has been added

                    .Rows.Count = nNewRoundCount + 1
                    ' Example: with rounds 1 and 2 in the grid and 4 entered, rows 3 and 4 get
                    ' round numbers 3 and 4 plus round 2's dates, holes, type, tees and sides.
                    For nIndex = nLastRowIndex + 1 To nNewRoundCount
                        .Item(nIndex, GARMEREXGridColumns.Round) = nIndex
                        .Item(nIndex, GARMEREXGridColumns.DateBegin) = .Item(nLastRowIndex, GARMEREXGridColumns.DateBegin)

                        .Item(nIndex, GARMEREXGridColumns.DateEnd) = .Item(nLastRowIndex, GARMEREXGridColumns.DateEnd)

                        .Item(nIndex, GARMEREXGridColumns.Holes) = .Item(nLastRowIndex, GARMEREXGridColumns.Holes)

                        .Item(nIndex, GARMEREXGridColumns.RoundType) = .Item(nLastRowIndex, GARMEREXGridColumns.RoundType)

                        ' The detail is the default for the copied type from GetRoundDetail, not
                        ' the last row's detail.
                        szRoundDetail = Me.GetRoundDetail(.Item(nLastRowIndex, GARMEREXGridColumns.RoundType))
                        .Item(nIndex, GARMEREXGridColumns.RoundDetail) = szRoundDetail

                        .Item(nIndex, GARMEREXGridColumns.MenCourse) = .Item(nLastRowIndex, GARMEREXGridColumns.MenCourse)
                        .Item(nIndex, GARMEREXGridColumns.MenCourseIDTree) = .Item(nLastRowIndex, GARMEREXGridColumns.MenCourseIDTree)
                        .Item(nIndex, GARMEREXGridColumns.MenSide) = .Item(nLastRowIndex, GARMEREXGridColumns.MenSide)

                        .Item(nIndex, GARMEREXGridColumns.WomenCourse) = .Item(nLastRowIndex, GARMEREXGridColumns.WomenCourse)
                        .Item(nIndex, GARMEREXGridColumns.WomenCourseIDTree) = .Item(nLastRowIndex, GARMEREXGridColumns.WomenCourseIDTree)
                        .Item(nIndex, GARMEREXGridColumns.WomenSide) = .Item(nLastRowIndex, GARMEREXGridColumns.WomenSide)

                        ' The right side is a comparison, so the new rows are locked only when the
                        ' copied type is League Play or Cup Match.
                        .Item(nIndex, GARMEREXGridColumns.BlockCellEdit) = szType = Me.mc_szLeaguePlay OrElse szType = Me.mc_szRoundTypeCupMatch
                    Next
                End With
            Else
                ' Zero or a negative count only shows this warning; an empty box does nothing at
                ' all.
                MessageBox.Show("Please enter the number of rounds and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
		End If

	End Sub

	'Sub to set the gender of the grid
	Private Sub gcboGender_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gcboGender.SelectedIndexChanged
        ' Only the course display columns are shown or hidden; the tree and side columns keep
        ' their values, and UpdateTournament decides by gender which tees it requires.
        Select Case CType(Me.gcboGender.Value, TPPGender)
            Case TPPGender.Male
                With Me.grdRounds
                    .Cols(GARMEREXGridColumns.MenCourse).Visible = True
                    .Cols(GARMEREXGridColumns.WomenCourse).Visible = False
                End With
            Case TPPGender.Female
                With Me.grdRounds
					.Cols(GARMEREXGridColumns.MenCourse).Visible = False
					.Cols(GARMEREXGridColumns.WomenCourse).Visible = True
				End With
			Case TPPGender.Mixed
				With Me.grdRounds
					.Cols(GARMEREXGridColumns.MenCourse).Visible = True
					.Cols(GARMEREXGridColumns.WomenCourse).Visible = True
				End With
		End Select
	End Sub
#End Region

#Region " Class Functions "

    ''' <summary>
    ''' Find-or-add: reuses the tournament course for the tee's course and the tournament tee for
    ''' the tee, adding either only when missing, so rounds that share a tee share one tournament
    ''' tee.
    ''' </summary>
    Private Function AddTournamentCourseAndTee(ByVal objTCList As CTournamentCourses, ByVal objTee As CCourseTee) As CTournamentTee

		Dim objTC As CTournamentCourse
		Dim objTT As CTournamentTee
		Dim objCourse As CCourse
		Dim objTTList As CTournamentTees

        objCourse = objTee.Course

		objTC = objTCList.Find(objCourse.CourseID, TPPTournamentCourseFind.CourseID)

		If objTC Is Nothing Then objTC = objTCList.Add(objCourse)

		objTTList = objTC.Tees
		objTT = objTTList.Find(objTee.CourseTeeID, TPPTournamentTeeFind.CourseTeeID)
		If objTT Is Nothing Then objTT = objTTList.Add(objTee)

		Return objTT

	End Function
    ''' <summary>
    ''' Validates the form, writes the tournament and its rounds, removes surplus rounds and saves
    ''' the gross/net preference. It returns True only after all of that; every validation stop
    ''' returns the default False.
    ''' </summary>
    Private Function UpdateTournament() As Boolean

		Dim MenTT As CTournamentTee
		Dim WomenTT As CTournamentTee
		Dim objPreferencesHandicapLimits As CPreferencesHandicapLimits
		Dim objTournamentRounds As CTournamentRounds
		Dim objTournamentCourses As CTournamentCourses
		Dim arrTeeMen() As CCourseTee
		Dim arrTeeWomen() As CCourseTee
		Dim objTournaments As CTournaments
		Dim objTournamentRound As CTournamentRound
		Dim nRound As Integer
		Dim nIndex As Integer
		Dim szType As String
		Dim eRoundType As GARMEREX.TPP.BusinessLayer.TPPRoundTypes
		Dim nHoles As Integer
		Dim eRoundLength As TPPRoundLengths
		Dim dtBegin As Date
		Dim dtEnd As Date
		Dim szRoundDetail As String
		Dim eSection35 As TPPSection35
		Dim eSideMen As TPPSide
		Dim eSideWomen As TPPSide
		Dim bOK As Boolean
		Dim objPairings As CPairings
		Dim objPairing As CPairing
        Dim dcAmEntryFee As Decimal
        Dim dcProEntryFee As Decimal
        Dim objPreferences As GARMEREX.TPP.Infrastructure.TPPPreferences
        Dim eMenPref As TPPGender

        'Make sure all rounds have tees
        Dim szName As String = txtTournamentName.Text
        ' The ReDim upper bound equals the data-row count, one slot more than needed; slots are
        ' indexed by grid row minus the fixed rows.
        ReDim arrTeeWomen(Me.grdRounds.Rows.Count - Me.grdRounds.Rows.Fixed)
		ReDim arrTeeMen(Me.grdRounds.Rows.Count - Me.grdRounds.Rows.Fixed)

        If szName Is Nothing OrElse szName.Length = 0 Then
            MessageBox.Show("Please enter a name for the tournament and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtTournamentName.Focus()
            Exit Function
        End If

        ' The gender is read back as TPPGender through Enum.Parse on the combo's value, which
        ' decides below which tees are required and saved.
        eMenPref = CType(System.Enum.Parse(GetType(TPPGender), Me.gcboGender.Value), TPPGender)

        With Me.grdRounds
            ' Male requires a men's tee on every round, Female a women's tee, and Mixed both; the
            ' first round that lacks one stops the save with a message.
            For nIndex = .Rows.Fixed To .Rows.Count - 1
                If eMenPref <> TPPGender.Female Then
                    Dim objTree As Object
                    objTree = .Item(nIndex, GARMEREXGridColumns.MenCourseIDTree)
                    If Not objTree Is Nothing Then arrTeeMen(nIndex - .Rows.Fixed) = modUtilities.GetCourseTeeFromTreeString(objTree.ToString())

                    If arrTeeMen(nIndex - .Rows.Fixed) Is Nothing Then
                        MessageBox.Show("Please enter a men's tee for round " & CType(.Item(nIndex, GARMEREXGridColumns.Round), String).ToString & " and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Function
                    End If
                End If
                If eMenPref <> TPPGender.Male Then
                    Dim objTree As Object
                    objTree = .Item(nIndex, GARMEREXGridColumns.WomenCourseIDTree)
                    If Not objTree Is Nothing Then arrTeeWomen(nIndex - .Rows.Fixed) = modUtilities.GetCourseTeeFromTreeString(objTree.ToString())

                    If arrTeeWomen(nIndex - .Rows.Fixed) Is Nothing Then
                        MessageBox.Show("Please enter a women's tee for round " & CType(.Item(nIndex, GARMEREXGridColumns.Round), String).ToString & " and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Function
                    End If
                End If
            Next
        End With


		objTournaments = g_objTPP.Tournaments
        ' The duplicate-name check runs only for a new tournament or a changed name; the
        ' comparison ignores case, so changing just the case of the current name skips the check.
        If m_objTournament Is Nothing OrElse String.Compare(m_objTournament.Name, szName, True) <> 0 Then
            If objTournaments.Find(szName) IsNot Nothing Then
                MessageBox.Show("A tournament with this name already exists.  Please enter a new tournament name and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtTournamentName.Focus()
                Exit Function
            End If
        End If

		'Tournament info
		SetProgressBar(mc_szProgressSaving, 0)
        dcAmEntryFee = CDec(cneEntryAm.Value)
        dcProEntryFee = CDec(cneEntryPro.Value)

        ' Handicap limits preferences; they decide the handicap-limit flag of a new tournament and
        ' the limits of each new round.
        objPreferencesHandicapLimits = New CPreferencesHandicapLimits
        If m_objTournament Is Nothing Then
            eSection35 = 0
            ' A new tournament is added with the form's name, gender, description, host, sponsor
            ' and entry fees; its other arguments are fixed values.
            m_objTournament = g_objTPP.Tournaments.Add(szName, eMenPref, eSection35, Nothing, 0, Me.txtTournamentDescription.Text, Me.txtTournamentHost.Text, dcProEntryFee, dcAmEntryFee, 36, True, False, txtSponsor.Text, True)
            If objPreferencesHandicapLimits.UseLimitCH Then
                m_objTournament.UseHandicapLimitCH = True
                m_objTournament.Update(False)
            End If
        Else
            With m_objTournament
                .Name = szName
                .Gender = eMenPref
                .Description = Me.txtTournamentDescription.Text
                .Host = Me.txtTournamentHost.Text
                .Sponsor = Me.txtSponsor.Text
                .EntryFeePro = dcProEntryFee
                .EntryFeeAmateur = dcAmEntryFee
                ' An existing tournament is updated in place, and its ID, used below for the
                ' preference key, stays the same.
                .Update(False)
            End With
        End If

		SetProgressBar(mc_szProgressSaving, 20)

		' Course and round collections of the saved tournament; AddTournamentCourseAndTee adds to
		' the course collection as rounds are saved.
		objTournamentCourses = m_objTournament.Courses
		objTournamentRounds = m_objTournament.Rounds

		With Me.grdRounds
			Dim nRoundCount As Integer = (.Rows.Count - .Rows.Fixed) 'zero based index

			For nIndex = .Rows.Fixed To .Rows.Count - 1
				' nRound keeps its last value after the loop, the round number of the last grid
				' row, which the removal loop below relies on.
				nRound = .Item(nIndex, GARMEREXGridColumns.Round)
				eRoundType = Me.TranslateRoundType(CType(.Item(nIndex, GARMEREXGridColumns.RoundType), String), CType(.Item(nIndex, GARMEREXGridColumns.RoundDetail), String))
				eRoundLength = CType(.Item(nIndex, GARMEREXGridColumns.Holes), TPPRoundLengths)
				dtBegin = CType(.Item(nIndex, GARMEREXGridColumns.DateBegin), Date)
				dtEnd = CType(.Item(nIndex, GARMEREXGridColumns.DateEnd), Date)
                eSideMen = CType(.Item(nIndex, GARMEREXGridColumns.MenSide), TPPSide)
                eSideWomen = CType(.Item(nIndex, GARMEREXGridColumns.WomenSide), TPPSide)
				szRoundDetail = CType(.Item(nIndex, GARMEREXGridColumns.RoundDetail), String)

				objTournamentRound = objTournamentRounds.Find(nRound, TPPTournamentRoundFind.Round)
                ' MenTT and WomenTT are declared once for the whole function, so the tee of a
                ' gender that is not played is never assigned and stays Nothing for every round.
                If eMenPref <> TPPGender.Female Then MenTT = AddTournamentCourseAndTee(objTournamentCourses, arrTeeMen(nIndex - .Rows.Fixed))
                If eMenPref <> TPPGender.Male Then WomenTT = AddTournamentCourseAndTee(objTournamentCourses, arrTeeWomen(nIndex - .Rows.Fixed))
                If objTournamentRound Is Nothing Then
                    ' New round: the handicap index range defaults passed here are replaced below
                    ' by any preference limit other than 999.
                    objTournamentRound = objTournamentRounds.Add(nRound, eRoundType, eRoundLength, MenTT, WomenTT, dtBegin, dtEnd, _
                        eSideMen, eSideWomen, Nothing, -9.9D, 36.4D, -9.9D, 40.4D)
                    If objPreferencesHandicapLimits.LimitMenLow <> 999 Then objTournamentRound.HandicapIndexLowMen = objPreferencesHandicapLimits.LimitMenLow
                    If objPreferencesHandicapLimits.LimitMenHigh <> 999 Then objTournamentRound.HandicapIndexHighMen = objPreferencesHandicapLimits.LimitMenHigh
                    If objPreferencesHandicapLimits.LimitWomenLow <> 999 Then objTournamentRound.HandicapIndexLowWomen = objPreferencesHandicapLimits.LimitWomenLow
                    If objPreferencesHandicapLimits.LimitWomenHigh <> 999 Then objTournamentRound.HandicapIndexHighWomen = objPreferencesHandicapLimits.LimitWomenHigh
                    objTournamentRound.Update()
                Else
                    'Update Pairings DatePlayed if necessary
                    With objTournamentRound
                        ' When a round's dates change, pairings of that round dated outside the
                        ' new range are moved to the new first day; pairings are loaded once and
                        ' only when first needed.
                        If .DatePlayedBegin <> dtBegin OrElse .DatePlayedEnd <> dtEnd Then
                            If objPairings Is Nothing Then objPairings = m_objTournament.Pairings
                            For Each objPairing In objPairings
                                If objPairing.TournamentRound.TournamentRoundID = objTournamentRound.TournamentRoundID Then
                                    If (objPairing.DatePlayed < dtBegin) OrElse (objPairing.DatePlayed > dtEnd) Then
                                        objPairing.DatePlayed = dtBegin
                                        objPairing.Update()
                                    End If
                                End If
                            Next
                        End If

                        .RoundType = eRoundType
                        .RoundLength = eRoundLength
                        .TeeMen = MenTT
                        .TeeWomen = WomenTT
                        .DatePlayedBegin = dtBegin
                        .DatePlayedEnd = dtEnd
                        .SideMen = eSideMen
                        .SideWomen = eSideWomen
                        .Update()
                    End With
                End If
				' Example: with 3 rounds, after the first row the bar shows 20 +
				' Convert.ToInt32(70 / 3) = 20 + 23 = 43, and after the last row 90.
				SetProgressBar(mc_szProgressSaving, 20 + Convert.ToInt32((((nIndex - .Rows.Fixed) + 1) * 70) / nRoundCount)) 'zero based index
			Next
		End With
		' Removes stored rounds whose number is greater than the last grid row's round number; the
		' index only advances when nothing was removed, because RemoveAt shifts the later items
		' down.
		nIndex = 0
		Do Until nIndex >= objTournamentRounds.Count
			objTournamentRound = objTournamentRounds.Item(nIndex)
			If objTournamentRound.Round > (nRound Or 0) Then
				objTournamentRounds.RemoveAt(nIndex)
			Else
				nIndex += 1
			End If
		Loop

		SetProgressBar(mc_szProgressSaving, 100)
		SetProgressBar(Nothing, 0)

        'Save the gross/net option for this tournament
        Dim objTPPPreferences As New GARMEREX.TPP.Infrastructure.TPPPreferences(m_objTournament.TournamentID, Nothing, "frmTournament", cboGrossNet.Name, "", False)
        If objTPPPreferences.Count = 0 Then
            objTPPPreferences.Add(m_objTournament.TournamentID, Nothing, "frmTournament", cboGrossNet.Name, "", "Value", cboGrossNet.Value, 0, 0D)
        Else
            objTPPPreferences.Item(0).ValueString = cboGrossNet.Value
        End If
        objTPPPreferences.Update()

        Return True

    End Function
    ''' <summary>
    ''' True when some row has the Points type, which covers both Stableford and Chicago; the
    ''' function result stays False otherwise.
    ''' </summary>
    Private Function IsStableFord() As Boolean

        Dim nIndex As Integer

        With Me.grdRounds

            For nIndex = .Rows.Fixed To .Rows.Count - 1
                If CType(.Item(nIndex, GARMEREXGridColumns.RoundType), String) = Me.mc_szRoundTypePoints Then
                    IsStableFord = True
                    Exit For
                End If
            Next

        End With

	End Function
#End Region

#Region " Grid Event Handlers "
    ''' <summary>
    ''' A new round type can change whether the wizard needs a Next step.
    ''' </summary>
    Private Sub grdRounds_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdRounds.AfterEdit
        If e.Col = GARMEREXGridColumns.RoundType Then SetupButtons()

    End Sub

    ''' <summary>
    ''' Rebuilds the detail combo list each time a detail cell is entered, so the choices follow
    ''' that row's current round type; an unknown type gives an empty list.
    ''' </summary>
    Private Sub grdRounds_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdRounds.EnterCell

		Dim nIndex As Integer
		Dim szCurrentType As String

		With Me.grdRounds

			'Add combo list for free scoring
			If .Col = GARMEREXGridColumns.RoundDetail Then

				szCurrentType = CType(Me.grdRounds.Item(.Row, GARMEREXGridColumns.RoundType), String)

				Dim objBuilder As New Text.StringBuilder

                Select Case szCurrentType

                    Case Me.mc_szRoundTypeStroke

                        objBuilder.Append(Me.mc_szGrossOrNet)

                    Case Me.mc_szRoundTypeMatch
                        ' Final is not offered as a starting stage; the smallest bracket that can
                        ' be chosen is Semifinal, which AdjustMatchRounds expands to two rows.
                        objBuilder.Append(Me.mc_szMatch64)
                        objBuilder.Append("|")
                        objBuilder.Append(Me.mc_szMatch32)
                        objBuilder.Append("|")
                        objBuilder.Append(Me.mc_szMatch16)
                        objBuilder.Append("|")
                        objBuilder.Append(Me.mc_szMatch8)
                        objBuilder.Append("|")
                        objBuilder.Append(Me.mc_szMatch4)

                    Case Me.mc_szRoundTypeRoundRobin
                        Dim nSize As Integer
                        ' Even flight sizes from 4 to 98, plus 100 appended after the loop without
                        ' a trailing separator.
                        For nSize = 4 To 98 Step 2
                            objBuilder.Append(nSize.ToString & " per flight|")
                        Next
                        objBuilder.Append("100 per flight")

                    Case mc_szRoundTypePoints
                        objBuilder.Append(Me.mc_szRoundTypeStableford)
                        objBuilder.Append("|")
                        objBuilder.Append(Me.mc_szRoundTypeChicago)

                    Case Me.mc_szRoundTypeCollege
                        objBuilder.Append(Me.mc_szRoundTypeCollege)

                    Case Me.mc_szLeaguePlay
                        objBuilder.Append(Me.mc_szLeaguePlay)

                    Case Me.mc_szRoundTypeCupMatch
                        objBuilder.Append(Me.mc_szRoundTypeCupMatch)
                End Select

                .Cols(GARMEREXGridColumns.RoundDetail).ComboList = objBuilder.ToString

                objBuilder = Nothing

            End If
        End With

    End Sub

	''' <summary>
	''' Opens the tee dialog for a men's or women's course cell and, on OK, writes the chosen tee
	''' and side to this row and to later rows that used the same tee.
	''' </summary>
	Private Sub grdRounds_CellButtonClick(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdRounds.CellButtonClick

        Select Case CType(e.Col, GARMEREXGridColumns)

            Case GARMEREXGridColumns.MenCourse, GARMEREXGridColumns.WomenCourse

                Dim fTeeOld As frmTournamentTee

                Dim eDialogResult As DialogResult

                Dim objTee As CCourseTee
                Dim eGender As TPPGender
                Dim nSide As TPPSide

                ' The current tee and side of the clicked row become the dialog's starting
                ' selection.
                If e.Col = GARMEREXGridColumns.MenCourse Then
                    eGender = TPPGender.Male
                    nSide = CType(Me.grdRounds.Item(e.Row, GARMEREXGridColumns.MenSide), TPPSide)
                    objTee = modUtilities.GetCourseTeeFromTreeString(CType(Me.grdRounds.Item(e.Row, GARMEREXGridColumns.MenCourseIDTree), String))
                Else
                    eGender = TPPGender.Female
                    nSide = CType(Me.grdRounds.Item(e.Row, GARMEREXGridColumns.WomenSide), TPPSide)
                    objTee = modUtilities.GetCourseTeeFromTreeString(CType(Me.grdRounds.Item(e.Row, GARMEREXGridColumns.WomenCourseIDTree), String))
                End If
                fTeeOld = New frmTournamentTee(eGender, nSide, objTee)
                ' The dialog is read after it returns, and only an OK result changes the grid.
                eDialogResult = modTPPFunctions.SetupModalDialog(fTeeOld, False)

                With fTeeOld

                    If eDialogResult = Windows.Forms.DialogResult.OK Then

                        objTee = .CourseTee
                        ' nThisOldSide is the side chosen in the dialog, despite its name.
                        Dim nThisOldSide As TPPSide = fTeeOld.Side
                        Dim szText As String = objTee.FullName(False) & GetSideString(nThisOldSide)

                        With Me.grdRounds

                            .Item(e.Row, e.Col) = szText

                            Dim nIndex As Integer
                            Dim nOldSide As TPPSide
                            Dim szTreeString As String
                            Dim szOldTreeString As String
                            Dim eTreeColumn As GARMEREXGridColumns
                            Dim eSideColumn As GARMEREXGridColumns

                            szTreeString = modUtilities.GetCourseTreeString(objTee)
                            If e.Col = GARMEREXGridColumns.MenCourse Then
                                eSideColumn = GARMEREXGridColumns.MenSide
                                eTreeColumn = GARMEREXGridColumns.MenCourseIDTree
                            Else
                                eSideColumn = GARMEREXGridColumns.WomenSide
                                eTreeColumn = GARMEREXGridColumns.WomenCourseIDTree
                            End If
                            ' The row's old tree string and side are captured before they are
                            ' overwritten, because the propagation below compares later rows
                            ' against them.
                            szOldTreeString = CType(.Item(e.Row, eTreeColumn), String)
                            nOldSide = CType(.Item(e.Row, eSideColumn), TPPSide)

                            'Set the side and tree for the first row.
                            .Item(e.Row, eSideColumn) = CType(nThisOldSide, Integer)
                            .Item(e.Row, eTreeColumn) = szTreeString

                            'Loop through the successive rounds -- if they were the same as the original value then update to the new value.
                            For nIndex = e.Row + 1 To .Rows.Count - 1

                                ' Every later row with the old tee is switched, not only
                                ' consecutive ones; a row gets the new side only when its side
                                ' equalled the old side, otherwise it keeps its own side and only
                                ' its text is rebuilt.
                                If CType(.Item(nIndex, eTreeColumn), String) = szOldTreeString Then

                                    'Seems like a good row to change to the new value.
                                    .Item(nIndex, eTreeColumn) = szTreeString

                                    'Determine what to change the side value too.
                                    If CType(.Item(nIndex, eSideColumn), Integer) = CType(nOldSide, Integer) Then
                                        'Need to change the side value and the tree text.
                                        .Item(nIndex, eSideColumn) = CType(nThisOldSide, Integer)
                                        szText = objTee.FullName(False) & GetSideString(nThisOldSide)
                                    Else
                                        'Only need to udpate the tree text.
                                        szText = objTee.FullName(False) & GetSideString(CType(.Item(nIndex, eSideColumn), TPPSide))
                                    End If

                                    .Item(nIndex, e.Col) = szText

                                End If

                            Next

                        End With

                    End If

                End With

                ' The dialog is disposed here once its result has been read.
                fTeeOld.Dispose()
                fTeeOld.Close()
                fTeeOld = Nothing
                objTee = Nothing

			Case Else

		End Select

	End Sub
#End Region

#Region " Class Functions "

    ''' <summary>
    ''' Detail text for a stored round when the grid is loaded; types not listed return Nothing.
    ''' </summary>
    Private Function GetRoundDetail(ByVal objRound As CTournamentRound, ByVal nRoundCount As Integer) As String
        Select Case objRound.RoundType

            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke
                Return Me.mc_szGrossOrNet

            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.College
                Return Me.mc_szRoundTypeCollege

            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Match
                Return objRound.DescriptionComputed

            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stableford
                Return Me.mc_szRoundTypeStableford

            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Chicago
                Return Me.mc_szRoundTypeChicago

            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.RoundRobin
                ' nRoundCount + 1 matches AdjustRoundRobinRounds, which makes one row fewer than
                ' the flight size: 5 rounds are shown as "6 per flight".
                Return String.Format("{0} {1}", (nRoundCount + 1), Me.mc_szRoundRobin)

            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.League
                Return Me.mc_szLeaguePlay

            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.CupMatch
                Return Me.mc_szRoundTypeCupMatch

        End Select

    End Function
    ''' <summary>
    ''' Default detail for a type that was just chosen in the grid; an unknown type returns Nothing.
    ''' </summary>
    Private Function GetRoundDetail(ByVal szType As String) As String

        Select Case szType

            Case Me.mc_szRoundTypeStroke
                Return Me.mc_szGrossOrNet

            Case Me.mc_szRoundTypeMatch
                Return Me.mc_szMatch64

            Case Me.mc_szRoundTypeRoundRobin
                ' Six per flight matches the size that AdjustRounds passes to
                ' AdjustRoundRobinRounds, so the detail agrees with the rows created.
                Return "6 per flight"

            Case Me.mc_szRoundTypePoints
                Return Me.mc_szRoundTypeStableford

            Case Me.mc_szRoundTypeCollege
                Return Me.mc_szRoundTypeCollege

            Case Me.mc_szLeaguePlay
                Return "League Play"

            Case Me.mc_szRoundTypeCupMatch
                Return Me.mc_szRoundTypeCupMatch

            Case Else

        End Select

    End Function
    ''' <summary>
    ''' Reshapes the rows that follow nRow after its round type was changed to szType.
    ''' </summary>
    Private Sub AdjustRounds(ByVal nRow As Integer, ByVal szType As String)

        With Me.grdRounds

            Select Case szType

                Case Me.mc_szRoundTypeStroke, Me.mc_szRoundTypePoints, Me.mc_szRoundTypeCollege

                    Dim szCurrentType As String

                    ' Called during ValidateEdit, so the cell still holds the previous type;
                    ' leaving Match or Round Robin cuts the grid back so that nRow is the last
                    ' row.
                    szCurrentType = CType(.Item(nRow, GARMEREXGridColumns.RoundType), String)

                    If szCurrentType = Me.mc_szRoundTypeMatch Or szCurrentType = Me.mc_szRoundTypeRoundRobin Then
                        ' Example: with one fixed row and nRow 2, Rows.Count becomes 3 and rounds
                        ' 1 and 2 remain.
                        .Rows.Count = nRow + 1

                    End If

                    'Adjust the number of rounds
                    Me.txtRound.Text = (.Rows.Count - .Rows.Fixed).ToString()

                Case Me.mc_szLeaguePlay
                    Me.AdjustLeaguePlayRounds(nRow)

                Case Me.mc_szRoundTypeCupMatch
                    Me.AdjustWalkerCupRounds(nRow)

                Case Me.mc_szRoundTypeMatch
                    Me.AdjustMatchRounds(nRow, mc_szMatch64)

                Case Me.mc_szRoundTypeRoundRobin
                    Me.AdjustRoundRobinRounds(nRow, 6)

                Case Else

            End Select

        End With


    End Sub
    ''' <summary>
    ''' Cup Match keeps the row count; nRow stays editable and every later row becomes a locked Cup
    ''' Match row with nRow's detail.
    ''' </summary>
    Private Sub AdjustWalkerCupRounds(ByVal nRow As Integer)

		Dim nIndex As Integer
		Dim nLastIndex As Integer

		With Me.grdRounds

			.Item(nRow, GARMEREXGridColumns.BlockCellEdit) = False

			For nIndex = nRow + 1 To .Rows.Count - 1
				.Item(nIndex, GARMEREXGridColumns.BlockCellEdit) = True
				.Item(nIndex, GARMEREXGridColumns.RoundType) = Me.mc_szRoundTypeCupMatch
				.Item(nIndex, GARMEREXGridColumns.RoundDetail) = .Item(nRow, GARMEREXGridColumns.RoundDetail)
			Next

			'Adjust the number of rounds
            Me.txtRound.Text = (.Rows.Count - .Rows.Fixed).ToString()

        End With

    End Sub

    ''' <summary>
    ''' League Play keeps the row count; nRow stays editable and every later row becomes a locked
    ''' League Play row with nRow's detail.
    ''' </summary>
    Private Sub AdjustLeaguePlayRounds(ByVal nRow As Integer)

        Dim nIndex As Integer
        Dim nLastIndex As Integer

        With Me.grdRounds

            .Item(nRow, GARMEREXGridColumns.BlockCellEdit) = False

            For nIndex = nRow + 1 To .Rows.Count - 1
                .Item(nIndex, GARMEREXGridColumns.BlockCellEdit) = True
                .Item(nIndex, GARMEREXGridColumns.RoundType) = "League Play"
                .Item(nIndex, GARMEREXGridColumns.RoundDetail) = .Item(nRow, GARMEREXGridColumns.RoundDetail)
            Next

            'Adjust the number of rounds
            Me.txtRound.Text = (.Rows.Count - .Rows.Fixed).ToString()

        End With


    End Sub


	''' <summary>
	''' Makes nSize - 1 rows starting at nRow, cutting or adding rows as needed; rows after nRow
	''' copy nRow's values except round number, type and detail, and they are locked.
	''' </summary>
	Private Sub AdjustRoundRobinRounds(ByVal nRow As Integer, ByVal nSize As Integer)
		Dim nIndex As Integer
		Dim nLastIndex As Integer
		Dim nCol As Integer
		Dim nColumnCount As Integer
        Dim nRndCount As Integer

		With Me.grdRounds

			' Example: nRow 1 and nSize 6 give Rows.Count 6, so rows 1 to 5 hold rounds 1 to 5.
			.Rows.Count = nRow + nSize - 1

			For nIndex = nRow + 1 To .Rows.Count - 1
				' Round numbers continue from the row above, so they stay consecutive from nRow's
				' number.
				.Item(nIndex, GARMEREXGridColumns.Round) = CType(.Item(nIndex - 1, GARMEREXGridColumns.Round), Integer) + 1

				'Set up case for association types
				For nCol = 1 To .Cols.Count - 1

					If nCol = GARMEREXGridColumns.RoundType Then
						.Item(nIndex, nCol) = Me.mc_szRoundTypeRoundRobin
					ElseIf nCol = GARMEREXGridColumns.RoundDetail Then
                        .Item(nIndex, nCol) = nSize.ToString & " " & Me.mc_szRoundRobin
                    Else
                        .Item(nIndex, nCol) = .Item(nRow, nCol)
                    End If

                Next

                .Item(nIndex, GARMEREXGridColumns.BlockCellEdit) = True
            Next

            'Adjust the number of rounds
            Me.txtRound.Text = (.Rows.Count - .Rows.Fixed).ToString

        End With

	End Sub
    ''' <summary>
    ''' Makes one row per remaining bracket stage starting at nRow, cutting or adding rows, and
    ''' fills the stage names into the rows after nRow; an unknown stage leaves the row count as it
    ''' is.
    ''' </summary>
    Private Sub AdjustMatchRounds(ByVal nRow As Integer, ByVal szRound As String)
        'Handle the fact that only one match type can exist with regard to block cell editing

        Dim nLastIndex As Integer
        Dim nIndex As Integer
        Dim nCol As Integer
        Dim nColumnCount As Integer

        With Me.grdRounds

            Select Case szRound

                Case Me.mc_szMatch64
                    ' Round of 64 needs 6 rows, nRow through nRow + 5, for 64, 32, 16, 8, 4 and 2
                    ' players.
                    .Rows.Count = nRow + 6
                    .Item(nRow + 1, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch32
                    .Item(nRow + 2, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch16
                    .Item(nRow + 3, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch8
                    .Item(nRow + 4, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch4
                    .Item(nRow + 5, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch2

                Case Me.mc_szMatch32
                    Me.grdRounds.Rows.Count = nRow + 5
                    .Item(nRow + 1, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch16
                    .Item(nRow + 2, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch8
                    .Item(nRow + 3, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch4
                    .Item(nRow + 4, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch2

                Case Me.mc_szMatch16
                    Me.grdRounds.Rows.Count = nRow + 4
                    .Item(nRow + 1, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch8
                    .Item(nRow + 2, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch4
                    .Item(nRow + 3, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch2

                Case Me.mc_szMatch8
                    Me.grdRounds.Rows.Count = nRow + 3
                    .Item(nRow + 1, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch4
                    .Item(nRow + 2, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch2

                Case Me.mc_szMatch4
                    Me.grdRounds.Rows.Count = nRow + 2
                    .Item(nRow + 1, GARMEREXGridColumns.RoundDetail) = Me.mc_szMatch2

                Case Else
            End Select

            ' Later rows copy nRow's values except round number and detail, get the Match type and
            ' are locked; nRow's own detail is left as it is.
            For nIndex = nRow + 1 To .Rows.Count - 1

                .Item(nIndex, GARMEREXGridColumns.Round) = CType(.Item(nIndex - 1, GARMEREXGridColumns.Round), Integer) + 1

                'Set up each case
                For nCol = 1 To .Cols.Count - 1
                    If nCol = GARMEREXGridColumns.RoundType Then
                        .Item(nIndex, nCol) = Me.mc_szRoundTypeMatch
                    ElseIf nCol <> GARMEREXGridColumns.RoundDetail Then
                        .Item(nIndex, nCol) = .Item(nRow, nCol)
                    End If

                Next
                .Item(nIndex, GARMEREXGridColumns.BlockCellEdit) = True

            Next

            'Adjust the number of rounds
            Me.txtRound.Text = (.Rows.Count - .Rows.Fixed).ToString()


        End With


    End Sub

	''' <summary>
	''' Locked rows cannot have their type or detail edited; an empty flag cell converts to False
	''' and stays editable.
	''' </summary>
	Private Sub grdRounds_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdRounds.BeforeEdit

		With Me.grdRounds

			Select Case CType(e.Col, GARMEREXGridColumns)
				Case GARMEREXGridColumns.RoundType, GARMEREXGridColumns.RoundDetail
					'Cancel the editing if the rounds are covered by a single entry
                    e.Cancel = CBool(.Item(e.Row, GARMEREXGridColumns.BlockCellEdit))
				Case Else
			End Select

		End With

	End Sub

	''' <summary>
	''' Runs before the grid stores the edited value, so AdjustGridRounds can compare the editor
	''' text with the old cell value.
	''' </summary>
	Private Sub grdRounds_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdRounds.ValidateEdit
		AdjustGridRounds(e.Row, e.Col)
	End Sub
	''' <summary>
	''' Reacts to a committed change in the Holes, RoundType or RoundDetail column; text equal to
	''' the current value changes nothing.
	''' </summary>
	Private Sub AdjustGridRounds(ByVal nRow As Integer, ByVal nCol As Integer)

		Dim szNewText As String
		Dim nNewMen As Integer
		Dim szTrimText As String
		Dim nRoundsToAdd As Integer
		Dim eSide As TPPSide
		Dim nOldholes As Integer
		Dim objTree As CCourseTee
		Dim nIndex As Integer
		Dim eTreeColumn As GARMEREXGridColumns
		Dim szRoundDetail As String
        Dim nLastUnchangedRound As Integer
        Dim szSearchRoundType As String
        Dim nFoundRow As Integer
        Dim chArray() As Char


        With Me.grdRounds

            'Fix to grid input of new round value.
            szNewText = .Editor.Text
            If szNewText.CompareTo(CType(.Item(nRow, nCol), String)) <> 0 Then

                'Handle specific cases
                Select Case nCol

                    Case GARMEREXGridColumns.Holes
                        ' The editor text must be an integer; Convert.ToInt32 throws
                        ' FormatException for other text.
                        nNewMen = Convert.ToInt32(szNewText)
                        nOldholes = Convert.ToInt32(.Item(nRow, GARMEREXGridColumns.Holes))

                        ' 18 holes means both nines; any other count is treated as the front nine,
                        ' so 9 shows " - Front Nine" after the course name.
                        If nNewMen = 18 Then
                            eSide = TPPSide.Side18
                        Else
                            eSide = TPPSide.Front
                        End If

                        'Adjust the side and the tees
                        .Item(nRow, GARMEREXGridColumns.MenSide) = CType(eSide, Integer)

                        ' The course text is rebuilt from the stored tee with the new side, and
                        ' cleared when the tree string does not resolve to a tee.
                        objTree = modUtilities.GetCourseTeeFromTreeString(Convert.ToString(Me.grdRounds.Item(nRow, GARMEREXGridColumns.MenCourseIDTree)))
                        If objTree Is Nothing Then
                            Me.grdRounds.Item(nRow, GARMEREXGridColumns.MenCourse) = Nothing
                        Else
                            Me.grdRounds.Item(nRow, GARMEREXGridColumns.MenCourse) = String.Format("{0}{1}", objTree.FullName(False), Me.GetSideString(eSide))
                        End If

                        .Item(nRow, GARMEREXGridColumns.WomenSide) = CType(eSide, Integer)
                        objTree = modUtilities.GetCourseTeeFromTreeString(Convert.ToString(Me.grdRounds.Item(nRow, GARMEREXGridColumns.WomenCourseIDTree)))

                        If objTree Is Nothing Then
                            Me.grdRounds.Item(nRow, GARMEREXGridColumns.WomenCourse) = Nothing
                        Else
                            Me.grdRounds.Item(nRow, GARMEREXGridColumns.WomenCourse) = String.Format("{0}{1}", objTree.FullName(False), Me.GetSideString(eSide))
                        End If

                        'Adjust the rest of the rounds accordingly
                        For nIndex = nRow + 1 To .Rows.Count - 1

                            ' Later rows change only while they have the old hole count; the first
                            ' row that differs ends the propagation.
                            If Convert.ToInt32(.Item(nIndex, GARMEREXGridColumns.Holes)) = nOldholes Then

                                .Item(nIndex, GARMEREXGridColumns.Holes) = nNewMen
                                .Item(nIndex, GARMEREXGridColumns.MenSide) = CType(eSide, Integer)
                                objTree = modUtilities.GetCourseTeeFromTreeString(Convert.ToString(Me.grdRounds.Item(nIndex, GARMEREXGridColumns.MenCourseIDTree)))
                                If objTree Is Nothing Then
                                    Me.grdRounds.Item(nIndex, GARMEREXGridColumns.MenCourse) = Nothing
                                Else
                                    Me.grdRounds.Item(nIndex, GARMEREXGridColumns.MenCourse) = String.Format("{0}{1}", objTree.FullName(False), Me.GetSideString(eSide))
                                End If

                                .Item(nIndex, GARMEREXGridColumns.WomenSide) = CType(eSide, Integer)
                                objTree = modUtilities.GetCourseTeeFromTreeString(Convert.ToString(Me.grdRounds.Item(nIndex, GARMEREXGridColumns.WomenCourseIDTree)))
                                If objTree Is Nothing Then
                                    Me.grdRounds.Item(nIndex, GARMEREXGridColumns.WomenCourse) = Nothing
                                Else
                                    Me.grdRounds.Item(nIndex, GARMEREXGridColumns.WomenCourse) = String.Format("{0}{1}", objTree.FullName(False), Me.GetSideString(eSide))
                                End If
                            Else
                                Exit For

                            End If

                        Next

                    Case GARMEREXGridColumns.RoundType

                        ' The detail is reset to the new type's default before the rows are
                        ' reshaped.
                        szRoundDetail = Me.GetRoundDetail(szNewText)
                        .Item(nRow, GARMEREXGridColumns.RoundDetail) = szRoundDetail

                        Me.AdjustRounds(nRow, szNewText)

                        ' For Match, AdjustRounds has already built the bracket from Round of 64,
                        ' and this call rebuilds it from the default detail just stored.
                        If szNewText = mc_szRoundTypeMatch Then Me.AdjustMatchRounds(nRow, szRoundDetail)

                    Case GARMEREXGridColumns.RoundDetail

						If .Item(nRow, GARMEREXGridColumns.RoundType) = mc_szRoundTypeMatch Then
                            Me.AdjustMatchRounds(nRow, szNewText)
                        ElseIf Me.grdRounds.Item(nRow, GARMEREXGridColumns.RoundType) = Me.mc_szRoundTypeRoundRobin Then
                            ' Example: "8 per flight" splits to "8", and AdjustRoundRobinRounds
                            ' then makes 7 rows.
                            nRoundsToAdd = Convert.ToInt32(szNewText.Split(CChar(" "))(0))
                            Me.AdjustRoundRobinRounds(nRow, nRoundsToAdd)
                        Else
                            ' Other types: later consecutive rows with the same detail as this row
                            ' get the new detail, up to the first row that differs.
                            szSearchRoundType = CType(.Item(nRow, GARMEREXGridColumns.RoundDetail), String)

                            For nIndex = .Row + 1 To .Rows.Count - 1
                                If CType(.Item(nIndex, GARMEREXGridColumns.RoundDetail), String) = szSearchRoundType Then
                                    .Item(nIndex, .Col) = szNewText
                                Else
                                    Exit For
                                End If
                            Next
                        End If
                End Select

            End If
        End With

	End Sub
#End Region

    ''' <summary>
    ''' Maps the grid's type text to the business enum; for Points the detail picks Chicago or
    ''' Stableford, and unknown text becomes Stroke.
    ''' </summary>
    Private Function TranslateRoundType(ByVal szType As String, Optional ByVal szDetail As String = Nothing) As GARMEREX.TPP.BusinessLayer.TPPRoundTypes
        Select Case szType
            Case Me.mc_szRoundTypeStroke
                Return GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke
            Case Me.mc_szRoundTypeMatch
                Return GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Match
            Case Me.mc_szRoundTypeRoundRobin
                Return GARMEREX.TPP.BusinessLayer.TPPRoundTypes.RoundRobin
            Case Me.mc_szRoundTypeStableford
                Return GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stableford
            Case Me.mc_szLeaguePlay
                Return GARMEREX.TPP.BusinessLayer.TPPRoundTypes.League
            Case Me.mc_szRoundTypeCupMatch
                Return GARMEREX.TPP.BusinessLayer.TPPRoundTypes.CupMatch
            Case Me.mc_szRoundTypeChicago
                Return GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Chicago
            Case Me.mc_szRoundTypeCollege
                Return GARMEREX.TPP.BusinessLayer.TPPRoundTypes.College
            Case Me.mc_szRoundTypePoints
                If szDetail = Me.mc_szRoundTypeChicago Then
                    Return GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Chicago
                Else
                    Return GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stableford
                End If
            Case Else
                Return GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke

        End Select

    End Function
    ''' <summary>
    ''' Maps the business enum to the grid's type text; Stableford and Chicago both become Points,
    ''' and their detail text keeps them apart.
    ''' </summary>
    Private Function TranslateRoundType(ByVal RoundType As GARMEREX.TPP.BusinessLayer.TPPRoundTypes) As String
        Select Case RoundType
            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke
                Return Me.mc_szRoundTypeStroke
            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Match
                Return Me.mc_szRoundTypeMatch
            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.RoundRobin
                Return Me.mc_szRoundTypeRoundRobin
            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.League
                Return Me.mc_szLeaguePlay
            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.CupMatch
                Return Me.mc_szRoundTypeCupMatch
			Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stableford
				Return Me.mc_szRoundTypePoints
            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Chicago
                Return Me.mc_szRoundTypePoints
            Case GARMEREX.TPP.BusinessLayer.TPPRoundTypes.College
                Return Me.mc_szRoundTypeCollege
            Case Else
                Return Me.mc_szRoundTypeStroke
        End Select

    End Function
    ''' <summary>
    ''' A Next step is needed in wizard mode when net scoring is chosen or some round uses Points;
    ''' outside the wizard it is always False.
    ''' </summary>
    Private Function IsNextButtonNeeded() As Boolean
        Dim bRet As Boolean = False

        If m_bWizard Then
            bRet = (Me.GetGrossNetOption <> GrossNetOptions.Gross)

            If Not bRet Then
                With Me.grdRounds
                    Dim i As Integer
                    For i = .Rows.Fixed To .Rows.Count - 1
                        If CType(.Item(i, GARMEREXGridColumns.RoundType), String) = Me.mc_szRoundTypePoints Then
                            bRet = True
                            Exit For
                        End If
                    Next
                End With
            End If
        End If

        Return bRet

    End Function

    ''' <summary>
    ''' Suffix appended to a course name; 18 holes and unlisted sides return Nothing, which adds
    ''' nothing when concatenated.
    ''' </summary>
    Private Function GetSideString(ByVal nSide As TPPSide) As String

        Select Case nSide
            Case TPPSide.Side18
                Return Nothing

            Case TPPSide.Back
                Return " - Back Nine"

            Case TPPSide.Front
                Return " - Front Nine"

            Case Else
        End Select

    End Function

    ''' <summary>
    ''' Returns the last-used tee for the gender from the global preferences, searching every course
    ''' of every club; when that tee ID is not found anywhere, it returns the first tee of the
    ''' gender found instead, or Nothing.
    ''' </summary>
    Private Function GetFirstTee(ByVal Gender As TPPGender) As CCourseTee

        Dim nTeeID As Integer
        Dim objCourseClub As CCourseClub
        Dim objCourse As CCourse
        Dim objCourseTee As CCourseTee
        Dim objTee As CCourseTee
        Dim objFirstTeeOfEitherGender As CCourseTee

        If Gender = TPPGender.Male Then
            nTeeID = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalIntegerPreferences.LastTeeIDMen)
        Else
            nTeeID = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalIntegerPreferences.LastTeeIDWomen)
        End If

        For Each objCourseClub In g_objTPP.CourseClubs
            For Each objCourse In objCourseClub.Courses
                With objCourse.Tees

                    ' The lookup is by tee ID only, so the stored ID decides the result without a
                    ' gender check.
                    objCourseTee = .Find(nTeeID)

                    ' The fallback is taken once, from the first course searched that has a tee of
                    ' the gender, and it is never replaced.
                    If objCourseTee Is Nothing AndAlso objFirstTeeOfEitherGender Is Nothing Then
                        'Get the first tee of the specific gender that we can find.
                        For Each objTee In .Cast(Of CCourseTee)()
                            If objTee.Gender = Gender Then
                                objFirstTeeOfEitherGender = objTee
                                Exit For
                            End If
                        Next
                    End If

                    ' Exits the course loop once the stored tee is found; the check below then
                    ' exits the club loop as well.
                    If objCourseTee IsNot Nothing Then Exit For

                End With
            Next
            If objCourseTee IsNot Nothing Then Exit For
        Next

        If objCourseTee IsNot Nothing Then Return objCourseTee Else Return objFirstTeeOfEitherGender

    End Function

    ''' <summary>
    ''' Keeps the floating date editor over its cell while the grid scrolls.
    ''' </summary>
    Private Sub grdRounds_AfterScroll(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdRounds.AfterScroll
        If m_objEditor.Visible Then m_objEditor.UpdatePosition()

    End Sub

	''' <summary>
	''' Course cells open the tee dialog instead of in-cell editing, and date cells use the custom
	''' date editor; the grid's own editor is cancelled in both cases.
	''' </summary>
	Private Sub grdRounds_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdRounds.StartEdit
        Select Case e.Col
            Case GARMEREXGridColumns.MenCourse, GARMEREXGridColumns.WomenCourse
                e.Cancel = True
                grdRounds_CellButtonClick(sender, e)
            Case GARMEREXGridColumns.DateBegin, GARMEREXGridColumns.DateEnd
                m_objEditor.StartEditing(e.Row, e.Col)
                e.Cancel = True
        End Select
    End Sub

    ''' <summary>
    ''' Every key typed in the grid is passed to the date editor.
    ''' </summary>
    Private Sub grdRounds_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles grdRounds.KeyPress
        m_objEditor.SetPendingKey(e.KeyChar)

    End Sub

    ''' <summary>
    ''' Writes the edited date, keeps begin no later than end, and moves later rows that shared the
    ''' old begin or end date to the new dates.
    ''' </summary>
    Private Sub m_objEditor_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_objEditor.ValueChanged
        Dim eGridColumn As GARMEREXGridColumns = CType(m_objEditor.Col, GARMEREXGridColumns)

        Dim dtOrig As Date = CType(Me.grdRounds.Item(m_objEditor.Row, m_objEditor.Col), Date)

        ' An unchanged value changes nothing.
        If CType(m_objEditor.Value, Date) = dtOrig Then
            Exit Sub
        End If

        Dim dtOldEnd As Date
        Dim dtNewBegin As Date
        Dim dtNewEnd As Date
        Dim dtUnchanged As Date

        ' Editing the begin date: dtOldEnd holds the old begin and dtUnchanged this row's end
        ' before clamping. Example: the row runs from day D to D + 1 and begin becomes D + 2, so
        ' end is raised to D + 2; later rows beginning on D get D + 2, and later rows ending on D
        ' + 1 get D + 2.
        If eGridColumn = GARMEREXGridColumns.DateBegin Then
            dtNewBegin = CType(m_objEditor.Value, Date)
            dtOldEnd = dtOrig
            dtNewEnd = CType(Me.grdRounds.Item(m_objEditor.Row, GARMEREXGridColumns.DateEnd), Date)
            dtUnchanged = dtNewEnd
            If dtNewEnd.CompareTo(dtNewBegin) < 0 Then
                dtNewEnd = dtNewBegin
            End If
        Else
            ' Editing the end date: dtOldEnd holds this row's begin and dtUnchanged the old end;
            ' an end before the begin pulls the begin back to it.
            dtNewBegin = CType(Me.grdRounds.Item(m_objEditor.Row, GARMEREXGridColumns.DateBegin), Date)
            dtOldEnd = dtNewBegin
            dtNewEnd = CType(m_objEditor.Value, Date)
            dtUnchanged = dtOrig
            If dtNewEnd.CompareTo(dtNewBegin) < 0 Then
                dtNewBegin = dtNewEnd
            End If
        End If

        Me.grdRounds.Item(m_objEditor.Row, GARMEREXGridColumns.DateBegin) = dtNewBegin
        Me.grdRounds.Item(m_objEditor.Row, GARMEREXGridColumns.DateEnd) = dtNewEnd

        Dim dtTemp As Date

        With Me.grdRounds
            ' Each later row is checked on its own, so rows whose dates differ in between do not
            ' stop the propagation.
            For i As Integer = m_objEditor.Row + 1 To .Rows.Count - 1
                dtTemp = CType(.Item(i, GARMEREXGridColumns.DateBegin), Date)
                If dtTemp.CompareTo(dtOldEnd) = 0 Then
                    .Item(i, GARMEREXGridColumns.DateBegin) = dtNewBegin
                End If
                dtTemp = CType(.Item(i, GARMEREXGridColumns.DateEnd), Date)
                If dtTemp.CompareTo(dtUnchanged) = 0 Then
                    .Item(i, GARMEREXGridColumns.DateEnd) = dtNewEnd
                End If
            Next
        End With

    End Sub
#Region " Control Changed Events "
    ''' <summary>
    ''' A different gross/net choice can change whether the wizard needs a Next step.
    ''' </summary>
    Private Sub cboGrossNet_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboGrossNet.SelectedIndexChanged
        SetupButtons()
    End Sub
#End Region

End Class
