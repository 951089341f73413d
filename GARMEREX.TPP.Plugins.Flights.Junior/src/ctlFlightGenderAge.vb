' A WinForms user control lets the user define age-banded tournament flights in a grid, where each
' data row holds a flight name and a beginning and ending age. The flights text box and the Apply
' button or Enter key set the row count; new rows get automatic names from the gender and age
' range until the user types a name. LoadFlight appends a row computed from an existing flight's
' members. Callers read rows back through StartAge, EndAge, NameValue and FlightCount, check them
' with IsOK, and listen to Change, which fires when the row count or an edited cell's text
' changes.
Imports GARMEREX.TPP.Infrastructure.Functions
Imports GARMEREX.Infrastructure.FlexGrid.Functions
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities.Controls
Imports GARMEREX.TPP.BusinessLayer


Public Class ctlFlightGenderAge
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Result of IsOK. Within a row it is checked in the order StartAgeEmpty, EndAgeEmpty,
    ''' NameEmpty, and AgeOverlap is only tested once every row passes those checks.
    ''' </summary>
    Public Enum Status
        OK
        NameEmpty
        StartAgeEmpty
        EndAgeEmpty
        AgeOverlap
    End Enum

    Public Delegate Sub ChangeEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event Change As ChangeEventHandler

    ''' <summary>
    ''' Grid column indexes. ID and NameModified are hidden, and NameModified is True once a row's
    ''' name came from the user or from LoadFlight, which stops automatic renaming of that row.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        ID
        NameModified
        Name
        StartAge
        EndAge
    End Enum

    Private Const mc_nCols As Integer = 5

    Private m_nGender As GARMEREX.TPP.Infrastructure.TPPGender = Infrastructure.TPPGender.Male
    Private Const mc_nFlightInit As Integer = 3
    ''' <summary>
    ''' Sentinel bound for the min/max scan in LoadFlight, not a limit on entered ages.
    ''' </summary>
    Private Const mc_nMaxAge As Integer = 99999
    ''' <summary>
    ''' Set in ValidateEdit when the editor text differs from the stored cell, and consumed and
    ''' reset in AfterEdit.
    ''' </summary>
    Private m_bChanged As Boolean

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupForm()
        RightAlignFixLabels(Me)

    End Sub

#Region " Form Setup "

    Private Sub SetupForm()
        SetupGrid()
        txtFlights.Text = mc_nFlightInit.ToString
        ResizeRows()
    End Sub

#End Region

#Region " Grid Management "

    ''' <summary>
    ''' Runs on every row/column change so that moving to a visible column opens its editor at once.
    ''' The header row is excluded by the Rows.Fixed check, and pending window messages are
    ''' processed before the editor is opened.
    ''' </summary>
    Private Sub StartEditing()
        With grdFlights
            Select Case .Col

                Case GARMEREXGridColumns.StartAge, _
                        GARMEREXGridColumns.EndAge, _
                        GARMEREXGridColumns.Name
                    If .Row < .Rows.Count AndAlso _
                            .Row >= .Rows.Fixed Then
                        Application.DoEvents()
                        .StartEditing(.Row, .Col)
                    End If

            End Select
        End With
    End Sub

    ''' <summary>
    ''' Sets the grid to nRows data rows plus the single header row. Only rows added beyond the old
    ''' count are reset and auto-named, so existing rows keep their data and shrinking drops rows
    ''' from the end. For example, going from 3 to 5 flights resets and names rows 4 and 5 only.
    ''' </summary>
    Private Sub ResizeRows(ByVal nRows As Integer)
        Dim nOldRowsCount As Integer
        Dim nIndex As Integer

        nOldRowsCount = grdFlights.Rows.Count
        grdFlights.Rows.Count = nRows + 1

        For nIndex = nOldRowsCount To grdFlights.Rows.Count - 1
            grdFlights(nIndex, GARMEREXGridColumns.NameModified) = False
            RenameFlights(nIndex)
        Next

        ' Change is raised only when the count actually differed, so re-applying the same number
        ' is silent.
        If grdFlights.Rows.Count <> nOldRowsCount Then
            RaiseEvent Change(Me, Nothing)
        End If

        CalculateCounts()

    End Sub

    ''' <summary>
    ''' Reads the flights text box with integer number style. Text that does not parse, or a
    ''' negative value, leaves the grid unchanged, while "0" removes every data row.
    ''' </summary>
    Private Sub ResizeRows()
        Dim dtNumRows As Double

        If Double.TryParse(txtFlights.Text, _
                                System.Globalization.NumberStyles.Integer, _
                                System.Globalization.CultureInfo.CurrentCulture, _
                                dtNumRows) Then
            If dtNumRows >= 0 Then
                ResizeRows(Convert.ToInt32(dtNumRows))
            End If
        End If

    End Sub

    Private Sub CalculateCounts()

    End Sub

    ''' <summary>
    ''' Ages are stored as strings, and StartAge and EndAge parse them on read. The single fixed row
    ''' is the caption row, which is why row indexes equal flight numbers throughout the control.
    ''' </summary>
    Private Sub SetupGrid()

        With grdFlights
            .Redraw = False

            .ExtendLastCol = True
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.Always
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.None

            ' Some basic formatting
            .AllowEditing = True
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None

            .KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
            .KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

            .Rows.Fixed = 1
            .Rows.Count = .Rows.Fixed
            .Cols.Count = mc_nCols
            .Cols.Fixed = 0

            With .Cols(GARMEREXGridColumns.ID)
                .DataType = Type.GetType("System.Int32")
                .Visible = False
                .AllowEditing = False
            End With

            With .Cols(GARMEREXGridColumns.NameModified)
                .DataType = Type.GetType("System.Boolean")
                .Visible = False
            End With

            ' Name Column
            With .Cols(GARMEREXGridColumns.Name)
                .DataType = Type.GetType("System.String")
                .Visible = True
                .Caption = "Flight Name"
                .AllowEditing = True

            End With

            ' Start Age Column
            With .Cols(GARMEREXGridColumns.StartAge)
                .DataType = Type.GetType("System.String")
                .Visible = True
                .Caption = "Beginning Age"
                .AllowEditing = True
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Width = 80
            End With

            ' End Age Column
            With .Cols(GARMEREXGridColumns.EndAge)
                .DataType = Type.GetType("System.String")
                .Visible = True
                .Caption = "Ending Age"
                .AllowEditing = True
                .TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.RightCenter
                .Width = 80

            End With

            ' Stretches the Name column to fill the remaining width. It is repeated on every grid
            ' resize.
            SizeOneColumn(grdFlights, GARMEREXGridColumns.Name)

            .Redraw = True
        End With

    End Sub

#End Region

#Region " Flight Creation "

    ''' <summary>
    ''' Dropping to the header row first makes ResizeRows treat all three default rows as new, so
    ''' they are reset to unmodified, auto-named, and Change is always raised.
    ''' </summary>
    Public Sub Initialize()
        grdFlights.Rows.Count = grdFlights.Rows.Fixed
        ResizeRows(mc_nFlightInit)
        txtFlights.Text = mc_nFlightInit.ToString
    End Sub

    ''' <summary>
    ''' Appends one row after the existing flights. Its start and end ages are the lowest and
    ''' highest member ages above zero; for example, members aged 12, 15 and 0 give 12 to 15. If no
    ''' member has a positive age, both age cells stay empty. A flight with no members adds nothing.
    ''' </summary>
    Public Sub LoadFlight(ByVal objFlight As CFlight)
        Dim oMembers As CFlightMembers
        Dim oMember As CFlightMember
        Dim nMin As Integer
        Dim nMax As Integer
        Dim nFlightCount As Integer
        Dim objPlayer As CTournamentPlayer

        oMembers = objFlight.Members

        If oMembers.Count > 0 Then
            nMin = mc_nMaxAge
            nMax = -mc_nMaxAge

            For Each oMember In oMembers
                objPlayer = oMember.TournamentPlayer
                If objPlayer.Age > 0 Then
                    If objPlayer.Age < nMin Then
                        nMin = objPlayer.Age
                    End If
                    If objPlayer.Age > nMax Then
                        nMax = objPlayer.Age
                    End If
                End If
                objPlayer = Nothing
            Next

            ' With three flights already present, the loaded flight becomes row 4 and the text box
            ' shows 4.
            nFlightCount = FlightCount()
            nFlightCount += 1
            txtFlights.Text = nFlightCount.ToString
            With grdFlights
                .Rows.Count = nFlightCount + .Rows.Fixed
                ResizeRows(nFlightCount)

                .Item(nFlightCount, GARMEREXGridColumns.Name) = objFlight.Name
                ' Marking the name as modified keeps the flight's own name from being replaced by
                ' automatic naming later.
                .Item(nFlightCount, GARMEREXGridColumns.NameModified) = True

                If nMin < mc_nMaxAge Then
                    .Item(nFlightCount, GARMEREXGridColumns.StartAge) = nMin
                End If

                If nMax > -mc_nMaxAge Then
                    .Item(nFlightCount, GARMEREXGridColumns.EndAge) = nMax
                End If
            End With

        End If
    End Sub
#End Region

#Region " Data Access and Display "
    ''' <summary>
    ''' Removes every data row and shows zero in the flights text box. Change is raised if any rows
    ''' existed.
    ''' </summary>
    Public Sub Clear()
        ResizeRows(0)
        txtFlights.Text = "0"
    End Sub

    ''' <summary>
    ''' True for an empty cell and for a row index beyond the grid. The text is not parsed, so any
    ''' non-empty text counts as present.
    ''' </summary>
    Public Function StartAgeEmpty(ByVal nRow As Integer) As Boolean
        Const cnColumn As Integer = GARMEREXGridColumns.StartAge
        Dim sValue As String

        If nRow < grdFlights.Rows.Count Then
            sValue = Convert.ToString(grdFlights.Item(nRow, cnColumn))
            If sValue IsNot Nothing AndAlso sValue.Length <> 0 Then
                Return False
            End If
        End If

        Return True
    End Function

    Public Function EndAgeEmpty(ByVal nRow As Integer) As Boolean
        Const cnColumn As Integer = GARMEREXGridColumns.EndAge
        Dim sValue As String

        If nRow < grdFlights.Rows.Count Then
            sValue = Convert.ToString(grdFlights.Item(nRow, cnColumn))
            If sValue IsNot Nothing AndAlso sValue.Length <> 0 Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' An empty cell reads as 1, so an empty start age never blocks validation. Text that does not
    ''' parse as an integer reaches the end of the function and yields 0, as does a row beyond the
    ''' grid, and IsOK reports both as StartAgeEmpty.
    ''' </summary>
    Public Function StartAge(ByVal nRow As Integer) As Integer
        Dim dtValue As Double
        Dim sValue As String
        Const cnColumn As Integer = GARMEREXGridColumns.StartAge
        If nRow < grdFlights.Rows.Count Then
            sValue = Convert.ToString(grdFlights.Item(nRow, cnColumn))
            If Double.TryParse(sValue, _
                                    System.Globalization.NumberStyles.Integer, _
                                    System.Globalization.CultureInfo.CurrentCulture, _
                                    dtValue) Then
                Return Convert.ToInt32(dtValue)
            Else
                If sValue Is Nothing OrElse sValue.Length = 0 Then
                    Return 1
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Mirrors StartAge, but an empty cell reads as 999, so a row with only a start age spans
    ''' upward. Unparsable text or an out-of-range row yields 0.
    ''' </summary>
    Public Function EndAge(ByVal nRow As Integer) As Integer
        Dim dtValue As Double
        Dim sValue As String
        Const cnColumn As Integer = GARMEREXGridColumns.EndAge

        If nRow < grdFlights.Rows.Count Then
            sValue = Convert.ToString(grdFlights.Item(nRow, cnColumn))
            If Double.TryParse(sValue, _
                                    System.Globalization.NumberStyles.Integer, _
                                    System.Globalization.CultureInfo.CurrentCulture, _
                                    dtValue) Then
                Return Convert.ToInt32(dtValue)
            Else
                If sValue Is Nothing OrElse sValue.Length = 0 Then
                    Return 999
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing for a row beyond the grid, which IsOK treats the same as an empty name.
    ''' </summary>
    Public Function NameValue(ByVal nRow As Integer) As String
        Const cnColumn As Integer = GARMEREXGridColumns.Name
        If nRow < grdFlights.Rows.Count Then
            Return Convert.ToString(grdFlights.Item(nRow, cnColumn))
        End If
    End Function

    ''' <summary>
    ''' Counts the data rows, subtracting the one header row.
    ''' </summary>
    Public Function FlightCount() As Integer
        FlightCount = grdFlights.Rows.Count - 1
    End Function

    ''' <summary>
    ''' Arrays are indexed by grid row, so index 0 (the header) stays unused. Because empty ages
    ''' default to 1 and 999, a row fails StartAgeEmpty or EndAgeEmpty only when its text is
    ''' unparsable or not positive.
    ''' </summary>
    Public Function IsOK() As Status
        Dim nStart As Integer
        Dim nEnd As Integer
        Dim nStartAges() As Integer
        Dim nEndAges() As Integer
        Dim nRowA As Integer
        Dim nRowB As Integer
        Dim nStartAge As Integer
        Dim nEndAge As Integer
        Dim nAgeA As Integer
        Dim sNameValue As String

        nStart = grdFlights.Rows.Fixed
        nEnd = grdFlights.Rows.Count - 1
        ReDim nStartAges(nEnd)
        ReDim nEndAges(nEnd)

        For nRowA = nStart To nEnd
            nStartAges(nRowA) = StartAge(nRowA)
            nEndAges(nRowA) = EndAge(nRowA)

            If nStartAges(nRowA) <= 0 Then
                Return Status.StartAgeEmpty
            End If

            If nEndAges(nRowA) <= 0 Then
                Return Status.EndAgeEmpty
            End If

            sNameValue = NameValue(nRowA)
            If sNameValue Is Nothing OrElse sNameValue.Length = 0 Then
                Return Status.NameEmpty
            End If
        Next

        ' Pairwise test: each age in row B's range is checked against row A's inclusive range. For
        ' example, 10-12 and 12-14 overlap at 12, while 10-12 and 13-15 pass. Two rows with both
        ' ages empty both span 1-999 and so overlap.
        For nRowA = nStart To nEnd - 1
            For nRowB = nRowA + 1 To nEnd
                nStartAge = nStartAges(nRowB)
                nEndAge = nEndAges(nRowB)
                For nAgeA = nStartAge To nEndAge
                    If nAgeA >= nStartAges(nRowA) AndAlso nAgeA <= nEndAges(nRowA) Then
                        Return Status.AgeOverlap
                    End If
                Next
            Next
        Next

        Return Status.OK
    End Function
#End Region

#Region " Object Interface "

    ''' <summary>
    ''' Mixed is ignored and the stored gender is kept. Any other value renames every row that the
    ''' user has not named.
    ''' </summary>
    Public Property Gender() As TPP.Infrastructure.TPPGender
        Get
            Return m_nGender
        End Get
        Set(ByVal Value As TPP.Infrastructure.TPPGender)
            If Value <> Infrastructure.TPPGender.Mixed Then
                m_nGender = Value
                RenameFlights()
            End If
        End Set
    End Property

#End Region

#Region " Automated Flight Naming "

    ''' <summary>
    ''' Renames only rows whose name was not set by the user or by LoadFlight. With both ages
    ''' present, a start under 18 and an end of at most 18 gives a youth name, for example "Boys
    ''' 10-12" for Male. A start of 16 with an end of 20 gives "Men 16-20". Any gender other than
    ''' Male uses the Girls or Women wording. Without both ages the row number is used, such as
    ''' "Mens Flight 2".
    ''' </summary>
    Private Sub RenameFlights(ByVal nRow As Integer)
        Dim nStart As Integer
        Dim nEnd As Integer

        nStart = StartAge(nRow)
        nEnd = EndAge(nRow)

        If Not Convert.ToBoolean(grdFlights(nRow, GARMEREXGridColumns.NameModified)) Then

            If Not StartAgeEmpty(nRow) AndAlso Not EndAgeEmpty(nRow) Then

                If nStart < 18 And nEnd <= 18 Then
                    If m_nGender = Infrastructure.TPPGender.Male Then
                        grdFlights(nRow, GARMEREXGridColumns.Name) = String.Format("Boys {0}-{1}", nStart, nEnd)
                    Else
                        grdFlights(nRow, GARMEREXGridColumns.Name) = String.Format("Girls {0}-{1}", nStart, nEnd)
                    End If
                Else
                    If m_nGender = Infrastructure.TPPGender.Male Then
                        grdFlights(nRow, GARMEREXGridColumns.Name) = String.Format("Men {0}-{1}", nStart, nEnd)
                    Else
                        grdFlights(nRow, GARMEREXGridColumns.Name) = String.Format("Women {0}-{1}", nStart, nEnd)
                    End If
                End If

            Else
                If m_nGender = Infrastructure.TPPGender.Male Then
                    grdFlights(nRow, GARMEREXGridColumns.Name) = String.Format("Mens Flight {0}", nRow)
                Else
                    grdFlights(nRow, GARMEREXGridColumns.Name) = String.Format("Womens Flight {0}", nRow)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies the single-row naming to every data row, skipping the header.
    ''' </summary>
    Private Sub RenameFlights()
        Dim nStart As Integer
        Dim nEnd As Integer
        Dim nRow As Integer

        nStart = grdFlights.Rows.Fixed
        nEnd = grdFlights.Rows.Count - 1

        For nRow = nStart To nEnd
            RenameFlights(nRow)
        Next
    End Sub

#End Region

#Region " Object Events "

    Private Sub txtFlights_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFlights.KeyDown
        If e.KeyCode = Keys.Enter Then
            ResizeRows()
        End If
    End Sub

    ''' <summary>
    ''' For age columns only, non-empty text must parse as an integer above zero, and it must stay
    ''' consistent with the other age in the row. A start cannot exceed the end, and an end cannot
    ''' be below the start. For example, with an end of 12 stored, a start of 15 is cancelled. An
    ''' empty other cell reads as 1 or 999, so it does not block the edit. Empty text is accepted.
    ''' </summary>
    Private Sub grdFlights_ValidateEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.ValidateEditEventArgs) Handles grdFlights.ValidateEdit
        Dim sValue As String
        Dim bCancel As Boolean
        Dim eColumn As GARMEREXGridColumns
        Dim sOldValue As String
        Dim nAge As Integer

        sValue = grdFlights.Editor.Text
        eColumn = e.Col
        sOldValue = Convert.ToString(grdFlights.Item(e.Row, e.Col))

        ' The change flag is set before the age checks, so AfterEdit later knows whether the
        ' committed text differs from the old value.
        m_bChanged = (String.Compare(sValue, sOldValue) <> 0)

        Select Case eColumn

            Case GARMEREXGridColumns.StartAge, GARMEREXGridColumns.EndAge

                If sValue IsNot Nothing AndAlso sValue.Length > 0 Then
                    Dim dtDayCount As Double
                    If Double.TryParse(sValue, _
                                            System.Globalization.NumberStyles.Integer, _
                                            System.Globalization.NumberFormatInfo.CurrentInfo, _
                                            dtDayCount) Then
                        bCancel = (dtDayCount <= 0)
                    Else
                        bCancel = True
                    End If

                    If Not bCancel Then
                        If eColumn = GARMEREXGridColumns.StartAge Then
                            nAge = EndAge(e.Row)
                            bCancel = (nAge > 0 AndAlso nAge < dtDayCount)
                        Else
                            nAge = StartAge(e.Row)
                            bCancel = (nAge > 0 AndAlso nAge > dtDayCount)
                        End If
                    End If

                    e.Cancel = bCancel
                End If

        End Select

    End Sub

    Private Sub grdFlights_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFlights.Resize
        SizeOneColumn(grdFlights, GARMEREXGridColumns.Name)
    End Sub


    ''' <summary>
    ''' Applies the number typed in the flights text box, like pressing Enter in it.
    ''' </summary>
    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        ResizeRows()
    End Sub

    Private Sub grdFlights_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdFlights.RowColChange
        StartEditing()
    End Sub

    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Initialize()
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        Clear()
    End Sub

    ''' <summary>
    ''' Editing an age re-derives the automatic name of a row that is not user-named. Editing the
    ''' name locks that row against automatic renaming. Change is raised only when the text actually
    ''' changed.
    ''' </summary>
    Private Sub grdFlights_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFlights.AfterEdit
        If m_bChanged Then
            Select Case e.Col
                Case GARMEREXGridColumns.StartAge, GARMEREXGridColumns.EndAge
                    If Not Convert.ToBoolean(grdFlights(e.Row, GARMEREXGridColumns.NameModified)) Then
                        RenameFlights(e.Row)
                    End If
                Case GARMEREXGridColumns.Name
                    grdFlights(e.Row, GARMEREXGridColumns.NameModified) = True

            End Select
            RaiseEvent Change(Me, Nothing)
        End If
        m_bChanged = False

    End Sub

    ''' <summary>
    ''' Clears the flag at the start of each edit so a value left from an earlier edit cannot
    ''' trigger renaming or Change.
    ''' </summary>
    Private Sub grdFlights_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFlights.BeforeEdit
        m_bChanged = False
    End Sub

#End Region

End Class
