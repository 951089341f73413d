' A dialog that lets the user choose, position by position, which course tee applies to each
' scorecard tee, and returns the choices as a CScoreCardTees. The constructor passes everything to
' SetupForm. SetupForm sorts the course's tees, creates one drop-down per position, and fills
' every drop-down with the same list of tees for the gender. It then preselects either the
' supplied tees or the first tee not already chosen above. Up and Down swap the last-entered
' drop-down's selection with its neighbour, and the caller reads ScorecardTees after the dialog
' closes; Skip closes with Ignore, and Assigned closes with OK and a fresh result.
Option Strict On
Option Explicit On

Imports GARMEREX.Infrastructure.Utilities.CMiscellaneous
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

Public Class frmScorecardTees
    Inherits frmTemplateButtonsOnBottom

#Region "Class Variables"

    Private Const mc_nCols As Integer = 3
    Private Enum GARMEREXGridColumns
        TeeNumber ' = 0
        TeeName ' = 1
        TeeID ' = 2
    End Enum
    ''' <summary>
    ''' Set only by the Assigned button; while true, ScorecardTees returns a new CScoreCardTees
    ''' instead of the drop-down choices.
    ''' </summary>
    Private m_bUseAssigned As Boolean = False
    Private m_objCourse As CTournamentCourse
    Private m_nGender As TPPGender
    ''' <summary>
    ''' Position numbers supplied by the caller; only the first m_nTeeCount entries are used, and
    ''' gaps between consecutive numbers are padded in ScorecardTees.
    ''' </summary>
    Private m_nTeeNumbers() As Integer
    Private m_cboTee() As GARMEREXComboBox
    ''' <summary>
    ''' Index (the Tag) of the drop-down that last received focus; Up and Down act on it even after
    ''' focus has moved to the buttons.
    ''' </summary>
    Private m_nCombo As Integer = 0
    ''' <summary>
    ''' Number of drop-downs created: the smaller of the supplied position count and the count of
    ''' tees listed for the gender, or 0 when no numbers are given.
    ''' </summary>
    Private m_nTeeCount As Integer = 0
    Private m_objTees As CCourseTees

#End Region

#Region "Constructors"

    Public Sub New(ByVal nGender As TPPGender, ByVal objCourse As CTournamentCourse _
                   , ByVal bSkip As Boolean, ByVal bTeesAssigned As Boolean _
                   , ByVal objTees As CScoreCardTees _
                   , ByVal nTeeNumbers() As Integer)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(nGender, objCourse, bSkip, bTeesAssigned, objTees, nTeeNumbers)
    End Sub

#End Region

#Region "ReadOnly Properties"

    ''' <summary>
    ''' Walks the positions in order and pads skipped numbers with the first sorted course tee, or
    ''' Nothing if the course has no tees. For numbers {1, 3}, position 1 matches, its tee is added
    ''' and the counter becomes 2. Position 3 differs, so one filler is added for number 2, the
    ''' counter jumps to 3, the chosen tee is added, and there are three entries. A number lower
    ''' than the counter adds no filler.
    ''' </summary>
    Public ReadOnly Property ScorecardTees() As CScoreCardTees
        Get
            If m_bUseAssigned Then
                Return New CScoreCardTees()
            Else
                Dim nTees As CScoreCardTees = New CScoreCardTees()
                Dim nTeeNumber As Integer = 1
                Dim objTee As CCourseTee = If(m_objTees.Count > 0, m_objTees.Item(0), Nothing)

                For nIndex As Integer = 0 To m_nTeeCount - 1
                    Dim nActualNumber As Integer = m_nTeeNumbers(nIndex)
                    If nActualNumber <> nTeeNumber Then
                        For nFill As Integer = nTeeNumber To nActualNumber - 1
                            nTees.Add(objTee)
                        Next
                        If nActualNumber > nTeeNumber Then nTeeNumber = nActualNumber
                    End If
                    ' Value holds the key written in SetupForm, which is the tee's CourseTeeID as
                    ' text.
                    Dim nTeeID As Integer = Convert.ToInt32(m_cboTee(nIndex).Value)
                    Dim objTeeActual As CCourseTee = Nothing
                    objTeeActual = m_objTees.Find(nTeeID)
                    nTees.Add(objTeeActual, nTeeID)
                    nTeeNumber += 1
                Next
                Return nTees
            End If
        End Get
    End Property

#End Region

#Region "Methods"

    Private Sub SetupForm(ByVal nGender As TPPGender, ByVal objCourse As CTournamentCourse _
                          , ByVal bSkip As Boolean, ByVal bTeesAssigned As Boolean _
                          , ByVal objScorecardTees As CScoreCardTees _
                          , ByVal nTeeNumbers() As Integer)
        m_objCourse = objCourse
        m_nGender = nGender
        m_nTeeNumbers = nTeeNumbers
        ' Sorting first fixes both the item order in every drop-down and which tee ScorecardTees
        ' uses as filler.
        m_objTees = m_objCourse.CourseObject.Tees
        m_objTees.Sort(New CCourseTeesSort)

        'Set the Header Information
        Me.lblCourse.Text = m_objCourse.CourseObject.FullName

        'Create the combo controls and set their properties.
        If m_nTeeNumbers Is Nothing Then
            m_nTeeCount = 0
        Else
            ' Never more positions than the course has tees listed for this gender.
            Dim nListedTees As Integer = 0
            For Each objCountTee As CCourseTee In m_objTees
                If objCountTee.Gender = nGender OrElse nGender = TPPGender.Mixed Then nListedTees += 1
            Next
            If m_nTeeNumbers.Length > nListedTees Then
                m_nTeeCount = nListedTees
            Else
                m_nTeeCount = m_nTeeNumbers.Length
            End If
        End If
        ' With a count of 0 this gives an empty array, which MoveUpDown checks for.
        ReDim m_cboTee(m_nTeeCount - 1)
        Dim nL As Integer = Me.lblCourse.Left
        Dim nT As Integer = Me.lblTees.Top
        For nIndex As Integer = 0 To m_nTeeCount - 1
            m_cboTee(nIndex) = New GARMEREXComboBox
            With m_cboTee(nIndex)
                .Name = String.Format("cboTee{0}", nIndex)
                .Width = lblCourse.Width
                .TabIndex = nIndex
                .Tag = nIndex
                .Location = New Point(nL, nT)
                .DropDownStyle = ComboBoxStyle.DropDownList
                ' Each drop-down is placed directly below the previous one, and the form grows by
                ' its height so the stack fits.
                nT += .Height
                Me.Height += .Height
            End With
            AddHandler m_cboTee(nIndex).SelectedIndexChanged, AddressOf ComboSelectedIndexChanged
            AddHandler m_cboTee(nIndex).Enter, AddressOf ComboEnter
            Me.Controls.Add(m_cboTee(nIndex))
        Next nIndex
        ' Adds the gap between the bottom of the last drop-down and the button panel's top, plus a
        ' 4-pixel margin.
        Me.Height += (nT - Me.pnlButtons.Top) + 4

        'Now Fill the combo boxes with the tees.
        Dim objTee As CCourseTee, sGender As String, sKey As String
        Dim sFullName As String
        For Each objTee In m_objTees
            ' Mixed lists every tee regardless of gender.
            If objTee.Gender = nGender _
                    OrElse nGender = TPPGender.Mixed Then
                sGender = "Mens"
                If objTee.Gender = TPPGender.Female Then sGender = "Womens"
                sFullName = String.Format("{0} ({1})", objTee.Name, sGender)
                sKey = objTee.CourseTeeID.ToString
                ' Every drop-down gets identical items in identical order, so a SelectedIndex
                ' means the same tee in each; the duplicate check below and the swaps in
                ' MoveUpDown rely on this.
                For Each objCombo As GARMEREXComboBox In m_cboTee
                    objCombo.AddItem(sFullName, sKey)
                Next
            End If
        Next

        'Now we need to update the selected index of the combo boxes. 
        'But first initialize which combo should change.
        Dim nStartNumber As Integer = 0

        'Set the default values.
        If Not objScorecardTees Is Nothing Then
            For Each objTee In objScorecardTees
                ' Supplied tees beyond the number of drop-downs are ignored.
                If nStartNumber >= m_nTeeCount Then Exit For
                m_cboTee(nStartNumber).Value = objTee.CourseTeeID.ToString
                nStartNumber += 1
            Next
        End If

        'Now we have to ensure that all tees are represented. 
        'If not set them.
        For nComboIndex As Integer = nStartNumber To m_nTeeCount - 1
            Dim bHasSelection As Boolean = False
            For nComboSelectIndex As Integer = 0 To m_cboTee(nComboIndex).Items.Count - 1
                Dim bExists As Boolean = False
                For nCompareIndex As Integer = 0 To nComboIndex - 1
                    If m_cboTee(nCompareIndex).SelectedIndex = nComboSelectIndex Then
                        bExists = True
                        Exit For
                    End If
                Next nCompareIndex
                If bExists = False Then
                    m_cboTee(nComboIndex).SelectedIndex = nComboSelectIndex
                    bHasSelection = True
                    Exit For
                End If
            Next nComboSelectIndex
            If bHasSelection = False Then If m_cboTee(nComboIndex).Items.Count > 0 Then m_cboTee(nComboIndex).SelectedIndex = 0
        Next nComboIndex

        'Now setup the rest of the buttons.
        Me.cmdSkip.Visible = bSkip
        Me.cmdAssigned.Visible = bTeesAssigned

        ' Runs the base form's size handler now that the height has changed.
        MyBase.FormSizeChanged(Me, Nothing)

    End Sub
    Private Sub ComboSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objCombo As GARMEREXComboBox = CType(sender, GARMEREXComboBox)
    End Sub
    Private Sub ComboEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objCombo As GARMEREXComboBox = CType(sender, GARMEREXComboBox)
        ' The Tag is the position index set in SetupForm, so this records which drop-down Up and
        ' Down should move.
        m_nCombo = Convert.ToInt32(objCombo.Tag)
    End Sub
    ''' <summary>
    ''' Swaps the selected tee of the drop-down at nIndex (by default the last entered one) with the
    ''' one above or below, and focus follows the moved tee. At the top or bottom edge nothing is
    ''' swapped and focus returns to the current drop-down. For example, with drop-down 1 current,
    ''' Up exchanges the picks of 0 and 1 and focuses 0.
    ''' </summary>
    Private Sub MoveUpDown(ByVal bMoveUp As Boolean, Optional ByVal nIndex As Integer = -1)

        If Me.m_cboTee.Length = 0 Then Exit Sub
        If nIndex = -1 Then nIndex = Me.m_nCombo

        ' Saved before the first assignment overwrites it.
        Dim nSelectedIndex As Integer = Me.m_cboTee(nIndex).SelectedIndex

        If bMoveUp Then
            If nIndex > 0 Then
                m_cboTee(nIndex).SelectedIndex = m_cboTee(nIndex - 1).SelectedIndex
                m_cboTee(nIndex - 1).SelectedIndex = nSelectedIndex
                m_nCombo -= 1
            End If
        Else
            If nIndex < Me.m_cboTee.Length - 1 Then
                m_cboTee(nIndex).SelectedIndex = m_cboTee(nIndex + 1).SelectedIndex
                m_cboTee(nIndex + 1).SelectedIndex = nSelectedIndex
                m_nCombo += 1
            End If
        End If
        ' Focusing raises Enter, which sets m_nCombo again from the drop-down's Tag.
        m_cboTee(m_nCombo).Focus()
    End Sub
#End Region

#Region "Event Handlers"

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = CType(DialogResult.Cancel, DialogResult)
    End Sub
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = CType(DialogResult.OK, DialogResult)
    End Sub
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        MoveUpDown(True)
    End Sub
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        MoveUpDown(False)
    End Sub
    Private Sub cmdAssigned_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAssigned.Click
        ' The flag is set before closing so that ScorecardTees, read by the caller afterwards,
        ' skips the drop-down choices.
        m_bUseAssigned = True
        Me.DialogResult = CType(DialogResult.OK, DialogResult)
    End Sub
    Private Sub cmdSkip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSkip.Click
        ' Ignore separates Skip from Cancel and from the two buttons that close with OK.
        Me.DialogResult = CType(DialogResult.Ignore, DialogResult)
    End Sub

#End Region

End Class
