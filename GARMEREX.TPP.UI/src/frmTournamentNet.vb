Imports C1.Win.C1FlexGrid
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities.General
Imports System.ComponentModel
Imports GARMEREX.Infrastructure.Controls

Public Class frmTournamentNet
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " FlexGrid Code"

    ''' <summary>
    ''' Values are the grid column indexes and must stay in step with Cols.Count = 5 and the
    ''' designer's ColumnInfo order.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Round = 0
        MensLow = 1
        MensHigh = 2
        WomensLow = 3
        WomensHigh = 4
    End Enum

#End Region

#Region " Member variables "

    Private m_objTournament As CTournament
    Private m_bWizard As Boolean
    ''' <summary>
    ''' True when any round is nine holes. It shows the side choice and makes UpdateTournament save
    ''' the chosen side.
    ''' </summary>
    Private m_b9HoleEvent As Boolean
    Private m_bPoints As Boolean
    ''' <summary>
    ''' True while StartSetupForm runs, so setting cboLimit.Value in FillTournamentInfo does not
    ''' trigger the conversion in cboLimit_SelectedIndexChanged.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Changed only by cmdBack_Click; otherwise it keeps the enum's default value.
    ''' </summary>
    Private m_nWizardDirection As TournamentWizardDirection

    Private Const mc_szProgressSaving As String = "Saving..."
    Private Const mc_nCols As Integer = 5
    Private Const mc_nColsFixed As Integer = 1
    Private Const mc_nRowsFixed As Integer = 2

#End Region

#Region " Properties "

    Public ReadOnly Property WizardDirection() As TournamentWizardDirection
        Get
            Return m_nWizardDirection
        End Get
    End Property

    Public Property Wizard() As Boolean
        Get
            Return m_bWizard
        End Get
        Set(ByVal Value As Boolean)
            m_bWizard = Value
        End Set
    End Property

#End Region

#Region " Form initialize/load/setup code "

    Public Sub New(ByVal Tournament As CTournament, _
                   ByVal bWizard As Boolean, _
                   Optional ByVal bPoints As Boolean = False)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetWaitCursor(True)

        'Store objects for reference.
        m_objTournament = Tournament

        ' If this form is being launched via the wizard or used to be launched via the wizard, prepare the interface accordingly
        m_bWizard = bWizard
        m_bPoints = bPoints

        ' Initialize the form's controls
        StartSetupForm()

        SetWaitCursor(False)

    End Sub

#End Region

    Private Sub StartSetupForm()
        ' Value used to determine width of fgLimits columns
        Dim nColWidth As Integer = 71

        ' Iterator/counter
        Dim i As Integer

        m_bLoading = True

        Dim club As CCourseClubs = g_objTPP.CourseClubs
        Dim cClub As CCourseClub
        Dim course As CCourse
        Dim tee As CCourseTee

        ' Double width of limit column if only one gender's fields are shown
        If Me.m_objTournament.Gender <> TPPGender.Mixed Then
            ' Two of the four limit columns are hidden when only one gender plays, so each visible
            ' column gets 142 instead of 71.
            nColWidth *= 2
        End If

        ' Setup fgLimits columns and rows properties
        With Me.fgLimits
            ' Only the two header rows exist here; FillTournamentInfo adds one row per round.
            .Rows.Count = 2
            .Rows.Fixed = 2

            .Cols.Count = 5
            .Cols.Fixed = 1

            ' Header cells with equal text merge, so "Men's" and "Women's" each span their Low and
            ' High columns and "Round" spans both header rows.
            .AllowMerging = AllowMergingEnum.FixedOnly

            .ExtendLastCol = True

            .HighLight = HighLightEnum.Always

            ' Set round column width and set property to allow header texts to merge
            With .Cols(GARMEREXGridColumns.Round)
                .AllowMerging = True
                .Width = 75
            End With

            ' Set column header text to merge and set column width
            With .Cols(GARMEREXGridColumns.MensHigh)
                .AllowMerging = True
                ' Combined shows all four limit columns; a single-gender tournament hides the
                ' other gender's pair.
                .Visible = CBool(IIf(Me.m_objTournament.Gender = TPPGender.Female, False, True))
                .Width = nColWidth
            End With

            ' Set column header text to merge and set column width
            With .Cols(GARMEREXGridColumns.MensLow)
                .AllowMerging = True
                .Visible = CBool(IIf(Me.m_objTournament.Gender = TPPGender.Female, False, True))
                .Width = nColWidth
            End With

            ' Set column header text to merge and set column width
            With .Cols(GARMEREXGridColumns.WomensHigh)
                .AllowMerging = True
                .Visible = CBool(IIf(Me.m_objTournament.Gender = TPPGender.Male, False, True))
                .Width = nColWidth
            End With

            ' Set column header text to merge and set column width
            With .Cols(GARMEREXGridColumns.WomensLow)
                .AllowMerging = True
                .Visible = CBool(IIf(Me.m_objTournament.Gender = TPPGender.Male, False, True))
                .Width = nColWidth
            End With

            .Rows(0).AllowMerging = True
            .Rows(1).AllowMerging = True

            ' Set top row header text
            .Item(0, GARMEREXGridColumns.Round) = "Round"
            .Item(0, GARMEREXGridColumns.MensLow) = "Men's"
            .Item(0, GARMEREXGridColumns.MensHigh) = "Men's"
            .Item(0, GARMEREXGridColumns.WomensLow) = "Women's"
            .Item(0, GARMEREXGridColumns.WomensHigh) = "Women's"

            ' Set second row header text
            .Item(1, GARMEREXGridColumns.Round) = "Round"
            .Item(1, GARMEREXGridColumns.MensLow) = "Low"
            .Item(1, GARMEREXGridColumns.MensHigh) = "High"
            .Item(1, GARMEREXGridColumns.WomensLow) = "Low"
            .Item(1, GARMEREXGridColumns.WomensHigh) = "High"

            ' Add round numbers
            For i = .Rows.Fixed To .Rows.Count - 1
                .Item(i, GARMEREXGridColumns.Round) = i - 1
            Next

        End With

        cboLimit.LoadFromEnum(GetType(HandicapLimitTypes), true)
        cbo35.LoadFromEnum(GetType(TPPSection35), true)
        ' Must run before FillTournamentInfo, which sets CourseTee and Side on this control.
        ctvCourse.SetupControl(club, Me.m_objTournament.Gender, True, False)

        ' Fill in infromation using information contained within the current tournament object
        FillTournamentInfo()

        SetupButtons()

        m_bLoading = False
    End Sub

    ''' <summary>
    ''' cbo35.Value holds the enum member name. With no selection, the enum's zero value is
    ''' returned.
    ''' </summary>
    Private Function Get35Option() As TPPSection35
        If cbo35.SelectedIndex > -1 Then
            Return CType([Enum].Parse(GetType(TPPSection35), cbo35.Value), TPPSection35)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The member names are the combo values that GetLimitType parses and FillTournamentInfo sets,
    ''' so renaming a member changes them.
    ''' </summary>
    Private Enum HandicapLimitTypes
        <Description("Handicap Index")>
        HandicapIndex
        <Description("Course Handicap")>
        CourseHandicap
    End Enum

    ''' <summary>
    ''' cboLimit.Value must hold a HandicapLimitTypes member name; Enum.Parse throws if it is empty
    ''' or unknown.
    ''' </summary>
    Private Function GetLimitType() As HandicapLimitTypes
        Return CType([Enum].Parse(GetType(HandicapLimitTypes), cboLimit.Value), HandicapLimitTypes)
    End Function

    ''' <summary>
    ''' Saves before closing. A modal dialog closes through DialogResult, an MDI child through
    ''' Close.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.UpdateTournament()

        If Me.MdiParent Is Nothing Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Closes with OK without saving anything. The caller tells this apart from OK by reading
    ''' WizardDirection.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        ' Tell the calling form to use the previous wizard screen
        m_nWizardDirection = TournamentWizardDirection.PreviousScreen

        ' Close this form
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If Me.MdiParent Is Nothing Then
            Me.DialogResult = DialogResult.Cancel
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' OK is disabled only when a specific course tee is required and none is picked.
    ''' </summary>
    Private Sub EnableOK()
        Dim obj35 As TPPSection35
        Dim b As Boolean

        obj35 = Me.Get35Option()
        b = obj35 <> TPPSection35.Tee
        If Not b Then
            b = Not Me.ctvCourse.CourseTee Is Nothing
        End If
        Me.cmdOK.Enabled = b
    End Sub

    Private Sub ctvCourse_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctvCourse.SelectionChanged
        Me.EnableOK()
    End Sub

    Private Sub cbo35_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbo35.SelectedIndexChanged
        Dim obj35 As TPPSection35

        obj35 = Me.Get35Option()
        ' The course tree is usable only for the specific course tee option.
        Me.ctvCourse.Enabled = (obj35 = TPPSection35.Tee)
        Me.EnableOK()
    End Sub

    ''' <summary>
    ''' Checks a course handicap cell against the UI culture's number format. NumberStyles.Number
    ''' allows a leading sign and thousands separators.
    ''' </summary>
    Private Function CourseHandicapValid(ByVal szIndex As String) As Boolean
        Dim bTestResult As Boolean

        With System.Threading.Thread.CurrentThread.CurrentUICulture.NumberFormat()
            Dim nTestVal As Double
            Dim nStyle As System.Globalization.NumberStyles = System.Globalization.NumberStyles.Number
            Dim szStrings(1) As String

            szStrings(0) = .PositiveSign
            szStrings(1) = String.Empty

            'Test value string for numerical value.
            If Double.TryParse(szIndex, nStyle, System.Threading.Thread.CurrentThread.CurrentUICulture.NumberFormat(), nTestVal) Then
                'If the value is negative, invert it here for proper test below.
                If szIndex.Substring(0, 1) = .PositiveSign Then
                    nTestVal *= -1
                End If

                'Perform test.  Course Handicap value must be integer.
                If szIndex.IndexOf(System.Threading.Thread.CurrentThread.CurrentUICulture.NumberFormat().NumberDecimalSeparator) = -1 Then
                    bTestResult = True
                Else
                    ' At most one character may follow the decimal separator: "12.0" gives 4 - 2 =
                    ' 2 and passes, while "12.50" gives 3 and fails.
                    bTestResult = Not ((szIndex.Length - szIndex.IndexOf(System.Threading.Thread.CurrentThread.CurrentUICulture.NumberFormat().NumberDecimalSeparator)) > 2)
                End If
            Else
                'Course Handicap can contain value of "NH".
                bTestResult = (String.Compare(szIndex, "NH", True) = 0)
            End If
        End With

        Return bTestResult
    End Function

    Private Sub FillTournamentInfo()
        Dim foo As HandicapLimitTypes
        Dim i As Integer
        Dim rnds As CTournamentRounds
        Dim rnd As CTournamentRound
        Dim nRound As Integer
        Dim r As Integer
        Dim tr As CTournamentRound

        ' Save tourneyrounds to rnds
        With m_objTournament
            rnds = m_objTournament.Rounds()

            ' If this tournament has 9-hole rounds, set flag to true
            m_b9HoleEvent = False
            For Each rnd In rnds
                If rnd.RoundLength = TPPRoundLengths.Holes9 Then
                    m_b9HoleEvent = True
                    Exit For
                End If
            Next

                        'Set filter value controls.
            i = rnds.Count

            ' Set the "section 3-5" combobox
            Me.cbo35.Value = .Section35.ToString


            ' Set while m_bLoading is True, so the change event does not convert the grid.
            If .UseHandicapLimitCH Then
                Me.cboLimit.Value = HandicapLimitTypes.CourseHandicap.ToString
            Else
                Me.cboLimit.Value = HandicapLimitTypes.HandicapIndex.ToString
            End If

            Me.ctvCourse.VisibleSide = Me.m_b9HoleEvent

            ' If we are tracking specific tournament rounds, set the tournament round tree view's course tee property
            ' to those tournament rounds' tournament tee. If the tournament round is a 9-hole round, make sure to
            ' also set the tournament round tree view's side property to the tournament round's section 35 side.
            If .Section35 = TPPSection35.Tee Then
                Me.ctvCourse.CourseTee = CType(.Section35TournamentTee.TeeObject, CCourseTee)
                ' A None side leaves the tree's side as it is.
                If .Section35Side <> TPPSide.Side18 Then
                    Me.ctvCourse.Side = .Section35Side
                End If
            End If
        End With

        ' Set the limit type value 
        foo = Me.GetLimitType
                With Me.fgLimits
            ' Redraw stays off while rows are resized and filled, to avoid a repaint per cell.
            .Redraw = False

            'Set flexgrid counts.
            .Rows.Count = .Rows.Fixed + i

            ' Row r holds round r - Rows.Fixed + 1, so with two header rows, row 2 is round 1.
            ' Every round number from 1 to Rounds.Count must be found, or tr is Nothing on the
            ' lines below.
            For r = .Rows.Fixed To .Rows.Count - 1
                nRound += 1
                tr = rnds.Find(nRound, TPPTournamentRoundFind.Round)

                .Item(r, GARMEREXGridColumns.Round) = nRound

                ' If handicap index limit type is selected..
                If foo= HandicapLimitTypes.HandicapIndex Then

                    ' Fill in the handicap index limits as is from the tournament object
                    .Item(r, GARMEREXGridColumns.MensHigh) = HandicapIndexFormat(tr.HandicapIndexHighMen, Nothing)
                    .Item(r, GARMEREXGridColumns.MensLow) = HandicapIndexFormat(tr.HandicapIndexLowMen, Nothing)
                    .Item(r, GARMEREXGridColumns.WomensLow) = HandicapIndexFormat(tr.HandicapIndexLowWomen, Nothing)
                    .Item(r, GARMEREXGridColumns.WomensHigh) = HandicapIndexFormat(tr.HandicapIndexHighWomen, Nothing)

                Else ' Else convert the handicap index limits to course handicap limits before filling them in

                    ' Convert each handicap index to course handicap equivalent before filling them in

                    .Item(r, GARMEREXGridColumns.MensHigh) = _
                        Utilities.General.CourseHandicapFormat(Convert.ToInt32(tr.HandicapIndexHighMen))
                    .Item(r, GARMEREXGridColumns.MensLow) = _
                        Utilities.General.CourseHandicapFormat(Convert.ToInt32(tr.HandicapIndexLowMen))
                    .Item(r, GARMEREXGridColumns.WomensLow) = _
                        Utilities.General.CourseHandicapFormat(Convert.ToInt32(tr.HandicapIndexLowWomen))
                    .Item(r, GARMEREXGridColumns.WomensHigh) = _
                        Utilities.General.CourseHandicapFormat(Convert.ToInt32(tr.HandicapIndexHighWomen))
                End If
            Next

            .Redraw = True
        End With
    End Sub

    Private Sub SetupButtons()
        If m_bWizard Then
            If m_bPoints Then
                Me.cmdOK.Text = "Next"
            Else
                Me.cmdOK.Text = "Finish"
            End If
            Me.cmdBack.Visible = True
        Else
            Me.cmdOK.Text = "OK"
            Me.cmdBack.Visible = False
        End If

        ' Show OK and Cancel buttons
        MyBase.FormSizeChanged(Me, Nothing)
    End Sub

    Private Sub UpdateTournament()
        ' Declare respective round handicap limit variables
        Dim nR1HighMen As Decimal
        Dim nR1LowMen As Decimal
        Dim nR1HighWomen As Decimal
        Dim nR1LowWomen As Decimal

        Dim tr As CTournamentRound
        Dim s35 As TPPSection35

        ' Declare respective stored handicap limit variables
        Dim nLimHighMen As Decimal
        Dim nLimLowMen As Decimal
        Dim nLimHighWomen As Decimal
        Dim nLimLowWomen As Decimal

        Dim bChanged As Boolean         ' Changed flag 
        Dim bChangedM As Boolean        ' Changed flag - Men
        Dim bChangedW As Boolean       ' Changed flag - Women

        Dim l As CPreferencesHandicapLimits
        Dim obj35 As TPPSection35
        Dim tee As CCourseTee
        Dim side As TPPSide

        obj35 = Me.Get35Option
        ' The side is kept only for nine-hole events; otherwise None is saved with the tee. tee is
        ' read only when a specific course tee was chosen.
        If obj35 = TPPSection35.Tee Then
            If m_b9HoleEvent Then
                side = Me.ctvCourse.Side
            Else
                side = TPPSide.Side18
            End If
            tee = Me.ctvCourse.CourseTee
        End If

        SetProgressBar(mc_szProgressSaving, 0)

        With m_objTournament
            ' Set section 3-5 club, course and tee
            If obj35 = TPPSection35.Tee Then
                .SetSection35(tee, side)
            Else
                .SetSection35(obj35)
            End If

            ' This must be set before the preference check below, which compares against it.
            .UseHandicapLimitCH = (GetLimitType() = HandicapLimitTypes.CourseHandicap)
            .Update(False)
        End With

        SetProgressBar(mc_szProgressSaving, 10)

        With Me.fgLimits
            Dim i As Integer

            'Set field parameters to field.
            Dim nRows As Integer = .Rows.Count - .Rows.Fixed

            Dim rnds As CTournamentRounds = m_objTournament.Rounds

            For i = .Rows.Fixed To .Rows.Count - 1

                ' Convert handicap index string to decimal (from handicap index/course handicap)
                nLimLowMen = HandicapIndexFromString(.Item(i, GARMEREXGridColumns.MensLow).ToString())
                nLimHighMen = HandicapIndexFromString(.Item(i, GARMEREXGridColumns.MensHigh).ToString())
                nLimLowWomen = HandicapIndexFromString(.Item(i, GARMEREXGridColumns.WomensLow).ToString())
                nLimHighWomen = HandicapIndexFromString(.Item(i, GARMEREXGridColumns.WomensHigh).ToString())

                ' The first data row supplies the candidate defaults. FillTournamentInfo fills
                ' rows in round order, so this is round 1.
                If i = .Rows.Fixed Then
                    nR1LowMen = nLimLowMen
                    nR1HighMen = nLimHighMen
                    nR1HighWomen = nLimHighWomen
                    nR1LowWomen = nLimLowWomen
                End If

                ' Find the specified tournament round then update the handicap limits
                tr = rnds.Find(Convert.ToInt32(.Item(i, GARMEREXGridColumns.Round)), TPPTournamentRoundFind.Round)

                With tr
                    .HandicapIndexLowMen = nLimLowMen
                    .HandicapIndexHighMen = nLimHighMen
                    .HandicapIndexLowWomen = nLimLowWomen
                    .HandicapIndexHighWomen = nLimHighWomen

                    .Update()
                End With
                ' Progress runs from 10 to 100 across the rows: with 4 rounds, the second row
                ' gives 10 + (2 * 90) / 4 = 55. With no data rows the loop body never runs, so
                ' nRows = 0 is never divided by.
                SetProgressBar(mc_szProgressSaving, 10 + Convert.ToInt32((CDbl(i - .Rows.Fixed + 1) * 90) / CDbl(nRows)))
            Next

        End With

        ' Has the limits type changed?
        l = New CPreferencesHandicapLimits()
        With l
            ' A change of limit type alone brings up the prompt. Round 1's values are compared
            ' with the stored defaults only when the type is unchanged.
            bChanged = (Me.m_objTournament.UseHandicapLimitCH <> .UseLimitCH)
      
            If Not bChanged Then
                bChangedM = Not(nR1LowMen = .LimitMenLow AndAlso nR1HighMen = .LimitMenHigh)
                bChangedW = Not(nR1LowWomen = .LimitWomenLow AndAlso nR1HighWomen = .LimitWomenHigh)

                ' Only the genders the tournament uses are compared, so a men-only tournament
                ' ignores the women's columns. Any other Gender value leaves bChanged False.
                Select Case m_objTournament.Gender
                    Case TPPGender.Female
                        bChanged = bChangedW
                    Case TPPGender.Male
                        bChanged = bChangedM
                    Case TPPGender.Mixed
                        bChanged = (bChangedW OrElse bChangedM)
                End Select
            End If
            If bChanged Then
                If MessageBox.Show( "The HI/CH limit values you have entered for round 1 of the " & _
                                    "current tournament are different from the default HI/CH limit values " & _
                                    "previously set. Would you like to use these new values as the default " & _
                                    "HI/CH limit values?", _
                                    "Tournament Pairing Program", _
                                    System.Windows.Forms.MessageBoxButtons.YesNo, _
                                    System.Windows.Forms.MessageBoxIcon.Question) = _
                    System.Windows.Forms.DialogResult.Yes Then
                    ' Defaults for a gender the tournament does not use keep their previous
                    ' values.
                    If m_objTournament.Gender <> TPPGender.Female Then
                        .LimitMenLow = nR1LowMen
                        .LimitMenHigh = nR1HighMen

                    End If

                    If m_objTournament.Gender <> TPPGender.Male Then
                        .LimitWomenLow = nR1LowWomen
                        .LimitWomenHigh = nR1HighWomen
                    End If

                    ' Save limits
                    .UseLimitCH = m_objTournament.UseHandicapLimitCH
                    .Save()

                End If
            End If
        End With

        SetProgressBar(Nothing, 0)
    End Sub

    ''' <summary>
    ''' Returns 999 when the text is not a number, so an "NH" cell is saved as 999. A leading
    ''' positive sign marks a plus handicap and is stored negative, e.g. "+2.5" becomes -2.5.
    ''' Parsing uses the UI culture's number format, so the decimal separator follows that culture.
    ''' </summary>
    Private Function HandicapIndexFromString(ByVal szIndex As String) As Decimal
        Dim nReturnDec As Decimal = 999

        With System.Threading.Thread.CurrentThread.CurrentUICulture.NumberFormat()
            Dim nTestVal As Double
            Dim nStyle As System.Globalization.NumberStyles = System.Globalization.NumberStyles.Number

            'Test value string for numerical value.
            If Double.TryParse(szIndex, nStyle, System.Threading.Thread.CurrentThread.CurrentUICulture.NumberFormat(), nTestVal) Then

                'If the value is negative, invert it here for proper test below.
                If String.Compare(szIndex.Substring(0, 1), .PositiveSign, True) = 0 Then
                    nTestVal *= CType(-1, Double)
                End If

                nReturnDec = Convert.ToDecimal(nTestVal)
            End If
        End With

        Return nReturnDec
    End Function

    ''' <summary>
    ''' Only the "." key is swallowed. Pasted text or another separator is left to ValidateEdit.
    ''' </summary>
    Private Sub fgLimits_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles fgLimits.KeyPressEdit

        ' If handicap limit type is set to base on course handicap and the decimal key "." is pressed...
        If GetLimitType() = HandicapLimitTypes.CourseHandicap AndAlso e.KeyChar = "."c Then

            ' Don't allow the flexgrid cell to accept a decimal key (course handicaps are not allowed to have decimals)
            e.Handled = True
        End If

    End Sub

    Private Sub fgLimits_SetupEditor(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgLimits.SetupEditor
        Dim oEdit As System.Windows.Forms.TextBox

        Select Case e.Col
            Case GARMEREXGridColumns.MensHigh, _
                 GARMEREXGridColumns.MensLow, _
                 GARMEREXGridColumns.WomensHigh, _
                 GARMEREXGridColumns.WomensLow
                ' The cast assumes the limit columns use the grid's TextBox editor; giving these
                ' columns another editor would break it.
                oEdit = CType(Me.fgLimits.Editor, System.Windows.Forms.TextBox)

                'Select the text in the cell editor and make sure it is moved to the beginning of the text
                oEdit.SelectionStart = 0
                If Not oEdit.Text Is Nothing Then
                    oEdit.SelectionLength = oEdit.Text.Length
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Setting e.Cancel rejects the edited text. The same check covers every editable column; the
    ''' designer marks the Round column as not editable.
    ''' </summary>
    Private Sub fgLimits_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles fgLimits.ValidateEdit

        Dim foo As GARMEREXGridColumns = CType(e.Col, GARMEREXGridColumns)

        ' Check to make sure the edited value is valid for the respective limit type
        If GetLimitType() = HandicapLimitTypes.HandicapIndex Then
            e.Cancel = Not HandicapIndexValid(Me.fgLimits.Editor.Text)
        Else
            e.Cancel = Not CourseHandicapValid(Me.fgLimits.Editor.Text)
        End If
    End Sub

    ''' <summary>
    ''' Returns the cell text re-expressed in the selected limit type, for use when cboLimit
    ''' changes.
    ''' </summary>
    Private Function AdjustHandicapLimitValue(ByVal nRow As Integer, _
                                              ByVal nCol As GARMEREXGridColumns) As String

        Dim szVal As String
        Dim nValue As Decimal
        Dim nCourseHandicap As Integer

        With Me.fgLimits
            ' Get value in cell
            szVal = Convert.ToString(.Item(nRow, nCol))

            If Not StringEmpty(szVal) Then
                ' Get the handicap index of the HI/CH value
                nValue = Utilities.General.HandicapIndexFromString(szVal)

                ' If the selected limit type is HI, set the string to formatted HI
                If GetLimitType() = HandicapLimitTypes.HandicapIndex Then
                    szVal = Utilities.General.HandicapIndexFormat(nValue, Nothing)
                Else
                    ' Else the limit type is CH and we have to convert the handicap index value to the respective equivalent
                    ' course handicap (and format it properly)
                    nCourseHandicap = Utilities.General.CourseHandicapCalculate(nValue, 113)
                    szVal = Utilities.General.CourseHandicapFormat(nCourseHandicap)
                End If
            End If

            ' An "NH" result becomes the widest limit for its column (men's high 36.4, women's
            ' high 40.4, lows -9.9). It is formatted as a handicap index even in course handicap
            ' mode. An empty cell stays empty.
            If szVal = "NH" Then
                Select Case nCol
                    Case GARMEREXGridColumns.MensHigh
                        szVal = Utilities.General.HandicapIndexFormat(36.4D, Nothing)
                    Case GARMEREXGridColumns.MensLow
                        szVal = Utilities.General.HandicapIndexFormat(-9.9D, Nothing)
                    Case GARMEREXGridColumns.WomensHigh
                        szVal = Utilities.General.HandicapIndexFormat(40.4D, Nothing)
                    Case GARMEREXGridColumns.WomensLow
                        szVal = Utilities.General.HandicapIndexFormat(-9.9D, Nothing)
                End Select

            End If

            Return szVal

        End With
    End Function

    Private Sub cboLimit_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLimit.SelectedIndexChanged
        ' Iterator/counter
        Dim i As Integer

        ' While loading, FillTournamentInfo formats the cells itself after it sets cboLimit.
        If m_bLoading Then
            Exit Sub
        End If

        ' Get currently selected limit type
        Dim ht As HandicapLimitTypes = GetLimitType()

        'Set field parameters to field.
        With Me.fgLimits

            ' Adjust handicap index/course handicap values in fgLimits based on the selected handicap limit type
            For i = .Rows.Fixed To .Rows.Count - 1
                ' Men's high
                .Item(i, GARMEREXGridColumns.MensHigh) = AdjustHandicapLimitValue(i, GARMEREXGridColumns.MensHigh)

                ' Men's low
                .Item(i, GARMEREXGridColumns.MensLow) = AdjustHandicapLimitValue(i, GARMEREXGridColumns.MensLow)

                ' Women's high
                .Item(i, GARMEREXGridColumns.WomensHigh) = AdjustHandicapLimitValue(i, GARMEREXGridColumns.WomensHigh)

                ' Women's low
                .Item(i, GARMEREXGridColumns.WomensLow) = AdjustHandicapLimitValue(i, GARMEREXGridColumns.WomensLow)
            Next

        End With
    End Sub
End Class
