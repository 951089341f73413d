' Shows a course's tees in a grid so the user can set their order for a scorecard before
' confirming the dialog. The constructor calls SetupForm, which first formats the grid through
' SetupGrid. It then adds the scorecard's existing tees in their saved order, followed by any
' remaining course tees that match the gender. Up and down buttons reorder rows through
' MoveUpDown, and callers read the final order back through TeeCount and the default TeeID
' indexer.
Imports System.ComponentModel
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.Infrastructure.Utilities
Imports C1.Win.C1FlexGrid

Public Class frmScorecardCourseOld

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal nGender As TPPGender, ByVal objCourse As TPP.BusinessLayer.CTournamentCourse, ByVal bSkip As Boolean, ByVal objTees As CScoreCardTees)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(nGender, objCourse, bSkip, objTees)

    End Sub

#End Region

    ''' <summary>
    ''' Column indexes into the grid; TeeNumber is column 0, which SetupGrid makes the fixed column
    ''' so the numbers act as row headers.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        TeeNumber = 0
        TeeName = 1
        TeeID = 2
    End Enum

    ''' <summary>
    ''' Must equal the number of members in GARMEREXGridColumns, because SetupGrid sizes the grid
    ''' with it.
    ''' </summary>
    Private Const mc_nCols As Integer = 3
    Private m_objCourse As TPP.BusinessLayer.CTournamentCourse
    Private m_nGender As TPPGender

    Public ReadOnly Property TeeCount() As Integer
        Get
            ' Leaves out the header row, so a grid holding only the header gives 0.
            Return grdTee.Rows.Count - grdTee.Rows.Fixed
        End Get
    End Property

    ''' <summary>
    ''' nPosition is zero-based over the data rows and is shifted by the fixed row count, so
    ''' position 0 reads grid row 1. An out-of-range position skips the Return and yields the
    ''' Integer default of 0.
    ''' </summary>
    Default Public ReadOnly Property TeeID(ByVal nPosition As Integer) As Integer
        Get
            If nPosition >= 0 AndAlso nPosition < TeeCount Then
                Return Convert.ToInt32(grdTee(nPosition + grdTee.Rows.Fixed, GARMEREXGridColumns.TeeID))
            End If
        End Get
    End Property

    Private Sub SetupGrid()
        With grdTee
            .Redraw = False
            .Cols.Count = mc_nCols
            .Cols.Fixed = 1
            ' Starts with only the header row; SetupForm appends one row per tee.
            .Rows.Count = 1
            .Rows.Fixed = 1
            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.Row
            .AutoSearch = AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.None
            .AllowSorting = AllowSortingEnum.None
            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With
            ' Set up columns.
            With .Cols(CInt(GARMEREXGridColumns.TeeName))
                .DataType = GetType(String)
                .Caption = "Name"
                .Style.WordWrap = True
            End With
            With .Cols(CInt(GARMEREXGridColumns.TeeNumber))
                .DataType = GetType(System.Int32)
                .TextAlignFixed = TextAlignEnum.RightCenter
                .Caption = "#"
                .Width = 40
            End With
            With .Cols(CInt(GARMEREXGridColumns.TeeID))
                .DataType = GetType(System.Int32)
                ' Hidden from the user, but it still holds the ids that FindRow and the TeeID
                ' indexer read.
                .Visible = False
            End With
            ' Autosize the name column.
            SizeOneColumn(grdTee, CInt(GARMEREXGridColumns.TeeName))
            .Redraw = True
        End With
    End Sub

    Private Sub SetupForm(ByVal nGender As TPPGender, ByVal objCourse As TPP.BusinessLayer.CTournamentCourse, ByVal bSkip As Boolean, ByVal objScorecardTees As CScoreCardTees)
        ' Set member variables.
        m_objCourse = objCourse
        m_nGender = nGender

        ' Set up grid.
        SetupGrid()

        ' Set course label.
        lblCourse.Text = m_objCourse.CourseObject.FullName()

        ' Put available tees in grid.
        With grdTee
            .Redraw = False
            Dim nRow As Integer
            Dim objTee As TPP.BusinessLayer.CCourseTee

            ' Sort the tees so courses of the same gender are correctly grouped.
            Dim objCourseTees As CCourseTees = m_objCourse.CourseObject.Tees()
            ' Sorting before the second loop keeps course tees of the same gender next to each
            ' other when they are appended.
            objCourseTees.Sort(New CCourseTeesSort())

            ' Add tees from the scorecard tees so we can preserve order.
            If Not objScorecardTees Is Nothing Then
                ' Scorecard tees go in first and are not filtered by gender, so their saved order
                ' is kept at the top.
                For Each objTee In objScorecardTees
                    nRow = .Rows.Count
                    .Rows.Count += 1
                    ' The number equals the grid row index, so the first data row shows 1 because
                    ' row 0 is the header.
                    .SetData(nRow, CInt(GARMEREXGridColumns.TeeNumber), nRow)
                    .SetData(nRow, CInt(GARMEREXGridColumns.TeeID), objTee.CourseTeeID)
                    ' Don't add gender and hand and par at this point.
                    .SetData(nRow, CInt(GARMEREXGridColumns.TeeName), objTee.FullName)
                Next objTee
            End If

            ' Add in any other tees.
            Dim objCourseTee As CCourseTee
            For Each objCourseTee In objCourseTees
                ' A gender of 0 lets every course tee through the filter.
                If objCourseTee.Gender = nGender OrElse nGender = 0 Then
                    ' If the scorecard tees does not have it, use the course tees.
                    If .FindRow(objCourseTee.CourseTeeID, .Rows.Fixed, CInt(GARMEREXGridColumns.TeeID), True) < 0 Then
                        ' Reached only when FindRow found no row with this TeeID, so a tee already
                        ' added from the scorecard is never listed twice.
                        nRow = .Rows.Count()
                        .Rows.Count += 1
                        .SetData(nRow, CInt(GARMEREXGridColumns.TeeNumber), nRow)
                        .SetData(nRow, CInt(GARMEREXGridColumns.TeeID), objCourseTee.CourseTeeID)
                        ' Don't add gender and hand and par at this point.
                        .SetData(nRow, CInt(GARMEREXGridColumns.TeeName), objCourseTee.FullName)
                    End If
                End If
            Next objCourseTee
            ' Selects the first data row only when at least one tee was added, so an empty grid
            ' gets no selection.
            If .Rows.Count > .Rows.Fixed Then
                .Row = .Rows.Fixed()
            End If
            .Redraw = True
        End With

        ' Set visibility of skip button.
        cmdCancel.Visible = bSkip

        ' Set location of grid to be below the label.
        FormSizeChanged(Me, Nothing)
    End Sub

    ''' <summary>
    ''' After MoveItemsUpDown shifts the selected row, every data row is renumbered to its grid
    ''' index. For example, a tee moved up from row 3 to row 2 then shows 2.
    ''' </summary>
    Private Sub MoveUpDown(ByVal bMoveUp As Boolean)
        MoveItemsUpDown(grdTee, bMoveUp)
        Dim nRow As Integer
        Dim nRows As Integer = grdTee.Rows.Fixed
        For nRow = nRows To grdTee.Rows.Count - 1
            grdTee(nRow, CInt(GARMEREXGridColumns.TeeNumber)) = nRow
        Next nRow
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Setting DialogResult closes the modal dialog; this button is visible only when SetupForm
        ' received bSkip as True.
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' After OK, the caller can read the chosen order through the TeeID indexer.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        MoveUpDown(True)
    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        MoveUpDown(False)
    End Sub

End Class
