' Provides a user control that creates or edits a prize distribution: its name, prize type, number
' of places, decimal places, optional completed and low round values, the award-full flag, and a
' grid with one prize per place. A LoadControl overload fills the screen through LoadForm.
' LoadForm sets the controls, builds the grid with SetupGrid, sizes and formats it with
' SetupScreen, then copies stored values in with LoadDistribution, while m_bLoading keeps the
' change handlers quiet. After that, user edits set m_bChanges and either re-run SetupScreen or
' raise Change. Save checks the entries with IsOK and then adds a new distribution to the list or
' updates the one being edited.
Option Explicit On
Option Strict On

Imports GARMEREX.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports C1.Win.C1FlexGrid

Public Class ctlMerchandiseDistribution

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Utilities.Controls.RightAlignFixLabels(Me)
    End Sub

    Private m_objTPP As TPPMerchandise
    ''' <summary>
    ''' Distribution being edited. It stays Nothing for a new entry or a template load, so Save adds
    ''' one through m_objDistList and keeps the returned object here, which makes later saves
    ''' updates; IsOK also compares its ID so an unchanged name is accepted.
    ''' </summary>
    Private m_objDist As CPrizeDistribution
    ''' <summary>
    ''' True while LoadForm fills the controls, so the TextChanged and CheckedChanged handlers and
    ''' SetupScreen neither mark changes nor raise Change for values set by code.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Unsaved-changes flag exposed through Changes; user edits set it, and it is cleared at the
    ''' end of LoadForm and after a successful Save.
    ''' </summary>
    Private m_bChanges As Boolean
    ''' <summary>
    ''' Existing distributions, used by IsOK to reject a name held by another distribution and by
    ''' Save to add a new one.
    ''' </summary>
    Private m_objDistList As CPrizeDistributions

    Private Const mc_nCols As Integer = 3
    Private Const mc_nPlacesDefault As Integer = 10

#Region " Construct/Load/Display "

    ''' <summary>
    ''' Grid column indices: column 0 is the fixed place-number column, column 1 holds amounts for
    ''' Dollars and Points, column 2 holds text for Merchandise; SetupScreen shows only one of the
    ''' two value columns at a time.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Place = 0
        DecimalValue = 1
        StringValue = 2
    End Enum

    ''' <summary>
    ''' Prepares the screen for a new distribution with default values; m_objDist is not touched, so
    ''' Save adds to the list when it is Nothing.
    ''' </summary>
    Public Sub LoadControl(ByVal objTPP As TPPMerchandise, ByVal objDistList As CPrizeDistributions)
        m_objTPP = objTPP
        m_objDistList = objDistList

        LoadForm(Nothing)
    End Sub

    ''' <summary>
    ''' Storing objDist in m_objDist makes Save update it in place and lets IsOK accept its own
    ''' name.
    ''' </summary>
    Public Sub LoadControl(ByVal objTPP As TPPMerchandise, ByVal objDistList As CPrizeDistributions, ByVal objDist As CPrizeDistribution)
        m_objTPP = objTPP
        m_objDistList = objDistList
        m_objDist = objDist

        LoadForm(objDist)
    End Sub

    ''' <summary>
    ''' Copies the settings of objDist onto the screen without keeping it as m_objDist, so Save
    ''' creates a new distribution. m_bChanges is set after LoadForm because LoadForm clears it,
    ''' which leaves the copied values counted as unsaved.
    ''' </summary>
    Public Sub LoadControlFromTemplate(ByVal objTPP As TPPMerchandise, ByVal objDistList As CPrizeDistributions, ByVal objDist As CPrizeDistribution)
        m_objTPP = objTPP
        m_objDistList = objDistList

        LoadForm(objDist)

        m_bChanges = True
    End Sub

    ''' <summary>
    ''' Sets every control from objDist, or from defaults when it is Nothing (10 places, 3 decimal
    ''' places, unchecked flags, zero cut and round values), with m_bLoading raised so the handlers
    ''' fired by these assignments do nothing.
    ''' </summary>
    Private Sub LoadForm(ByVal objDist As CPrizeDistribution)
        Dim nPlaces As Integer = mc_nPlacesDefault
        Dim bAwardFull As Boolean
        Dim bCutValueUse As Boolean
        Dim bRoundValueUse As Boolean
        Dim cCutValue As Decimal = 0
        Dim cRoundValue As Decimal = 0
        Dim nDecimalPlaces As Integer
        Dim nType As TPPPrizeTypes = CType(0, TPPPrizeTypes)
        Dim objDetail As CPrizeDistributionDetail
        Dim strName As String

        m_bLoading = True

        ' The combo is filled before its Value is set below; GetTypeEnum parses the value back
        ' with Enum.Parse, so it holds the enum member name.
        cboType.LoadFromEnum(GetType(TPPPrizeTypes), True)

        If Not objDist Is Nothing Then
            objDetail = objDist.Detail
            ' The place count is taken from the number of detail entries, so the grid built later
            ' has exactly one row per stored value.
            nPlaces = objDetail.Count
            cCutValue = objDist.CutValue
            cRoundValue = objDist.RoundValue
            nType = objDist.Type
            strName = objDist.Name
            bAwardFull = objDist.AwardFull
            nDecimalPlaces = objDist.DecimalPlaces
            bCutValueUse = objDist.CutValueUse
            bRoundValueUse = objDist.RoundValueUse
        Else
            nDecimalPlaces = 3
        End If

        cboType.Value = nType.ToString
        txtPlaces.Text = nPlaces.ToString
        txtName.Text = strName
        chkAward.Checked = bAwardFull
        txtDecimal.Text = nDecimalPlaces.ToString
        chkUseCutValue.Checked = bCutValueUse
        chkUseRoundValue.Checked = bRoundValueUse

        ' Cut and low round values are shown only when the type is not Merchandise and the
        ' matching use flag is on; otherwise the box shows 0. SetupScreen rewrites both boxes
        ' again for non-Merchandise types.
        If nType <> TPPPrizeTypes.Merchandise AndAlso bCutValueUse <> False Then
            txtCut.Text = CPrizeDistributionDetail.ValueFormatted(cCutValue, 0, nDecimalPlaces)
        Else
            txtCut.Text = "0"
        End If

        If nType <> TPPPrizeTypes.Merchandise AndAlso bRoundValueUse <> False Then
            txtRound.Text = CPrizeDistributionDetail.ValueFormatted(cRoundValue, 0, nDecimalPlaces)
        Else
            txtRound.Text = "0"
        End If

        ' Order matters: SetupGrid creates the columns with only a header row, SetupScreen then
        ' sizes the rows from txtPlaces, and only after that can LoadDistribution write one value
        ' per row.
        SetupGrid()

        SetupScreen()
        LoadDistribution(objDist)

        ' Freshly loaded data counts as unchanged; LoadControlFromTemplate sets the flag back to
        ' True afterwards.
        m_bChanges = False

        m_bLoading = False
    End Sub
    ''' <summary>
    ''' Reshapes the screen for the current type and place count. It resizes and numbers the grid
    ''' rows, puts 0 in blank amount cells, shows the amount or text column, sets the format and
    ''' labels, enables or disables the inputs, reformats the cut and round boxes and raises Change
    ''' unless loading. Nothing happens when the place count is 0 or less, as with empty or
    ''' non-numeric txtPlaces text.
    ''' </summary>
    Private Sub SetupScreen()
        Dim nPlaces As Integer
        Dim cCutValue As Decimal
        Dim cRoundValue As Decimal
        Dim nDecimalPlaces As Integer

        nPlaces = GetPlaces()

        If nPlaces > 0 Then
            Dim nType As TPPPrizeTypes
            Dim nPlace As Integer
            Dim nRow As Integer
            Dim strValue As String
            Dim rowCollection As RowCollection

            With grdPlace
                ' Redraw stays off while rows and columns change, so the grid repaints once when
                ' it is turned back on at the end.
                .Redraw = False

                nType = GetTypeEnum()

                'Resize places
                rowCollection = .Rows
                ' Row count is header rows plus places; for txtPlaces "3" and one fixed row this
                ' gives 4 rows.
                rowCollection.Count = rowCollection.Fixed + GetPlaces()

                'Resize/Format Places Column
                For nRow = rowCollection.Fixed To rowCollection.Count - 1
                    ' Place numbers are 1-based: with one fixed row, grid row 1 shows place 1.
                    rowCollection.Item(nRow).Item(0) = nRow - rowCollection.Fixed + 1

                    'Set default amounts
                    If nType <> TPPPrizeTypes.Merchandise Then
                        strValue = Convert.ToString(rowCollection.Item(nRow).Item(1))
                        If strValue Is Nothing OrElse strValue.Length = 0 Then
                            ' Blank amount cells get 0 so every row holds a number; IsOK still
                            ' rejects such rows because each amount must be greater than zero.
                            rowCollection.Item(nRow).Item(1) = 0
                        End If
                    End If
                Next
                rowCollection = Nothing

                'Distribution type must always be in description, first column
                .Item(0, 1) = Utilities.General.EnumeratedTypeGetDescription(nType)
                ' Both value column headers show the type description, replacing the Points and
                ' Merchandise captions from SetupGrid, so the visible column is titled by the
                ' chosen type.
                .Item(0, 2) = .Item(0, 1)

                ' Hidden cells keep their contents, but SetDistribution, IsOK and LoadDistribution
                ' use only the column for the current type.
                .Cols(1).Visible = (nType <> TPPPrizeTypes.Merchandise)
                .Cols(2).Visible = (nType = TPPPrizeTypes.Merchandise)

                If nType <> TPPPrizeTypes.Merchandise Then
                    nDecimalPlaces = GetDecimalPlaces()
                End If

                If nType = TPPPrizeTypes.Dollars Then
                    ' Dollars use the standard currency format string; Points take their format
                    ' from CPrizeDistributionDetail.ValueFormatted with the decimal places from
                    ' txtDecimal. Merchandise leaves the format unchanged.
                    .Cols(1).Format = "C"
                ElseIf nType = TPPPrizeTypes.Points Then
                    .Cols(1).Format = CPrizeDistributionDetail.ValueFormatted(0, TPPPrizeTypes.Points, nDecimalPlaces)
                End If

                'Disable cut if AllMerchandise
                lblCut.Enabled = (Not nType = TPPPrizeTypes.Merchandise AndAlso chkUseCutValue.Checked)
                ' Cut and round inputs are enabled only for Dollars and Points and only while
                ' their use box is checked.
                txtCut.Enabled = (Not nType = TPPPrizeTypes.Merchandise AndAlso chkUseCutValue.Checked)
                lblRound.Enabled = (Not nType = TPPPrizeTypes.Merchandise AndAlso chkUseRoundValue.Checked)
                txtRound.Enabled = (Not nType = TPPPrizeTypes.Merchandise AndAlso chkUseRoundValue.Checked)

                ' Decimal places are editable only for Points, since GetDecimalPlaces fixes
                ' Dollars at 2 and Merchandise at 0.
                lblDecimal.Enabled = nType = TPPPrizeTypes.Points
                txtDecimal.Enabled = nType = TPPPrizeTypes.Points

                'Set values
                If nType <> TPPPrizeTypes.Merchandise Then
                    ' Values are re-read and written back formatted, so a change of type or
                    ' decimal places re-rounds the boxes; an unchecked use box makes GetCutValue
                    ' or GetRoundValue return 0, so that box shows a formatted zero.
                    cCutValue = GetCutValue()
                End If
                If nType <> TPPPrizeTypes.Merchandise Then
                    cRoundValue = GetRoundValue()
                End If

                'Set labels
                If nType = TPPPrizeTypes.Dollars Then
                    lblCut.Text = "Completed ($):"
                    lblRound.Text = "Low Round ($):"
                ElseIf nType = TPPPrizeTypes.Points Then
                    lblCut.Text = "Completed (Points):"
                    lblRound.Text = "Low Round (Points):"
                End If

                If nType <> TPPPrizeTypes.Merchandise Then
                    txtCut.Text = CPrizeDistributionDetail.ValueFormatted(cCutValue, 0, nDecimalPlaces)
                    txtRound.Text = CPrizeDistributionDetail.ValueFormatted(cRoundValue, 0, nDecimalPlaces)
                End If

                ' Change is raised only for calls driven by the user; during LoadForm the owner is
                ' not told.
                If m_bLoading = False Then
                    RaiseEvent Change(Me, Nothing)
                End If

                .Redraw = True
            End With

            'Make sure labels are aligned
            Utilities.Controls.RightAlignFixLabels(Me)
        End If
    End Sub
    ''' <summary>
    ''' Reads the prize type from the combo value, which holds an enum member name; with no
    ''' selection it falls back to Points.
    ''' </summary>
    Private Function GetTypeEnum() As TPPPrizeTypes
        If cboType.Value Is Nothing Then
            Return TPPPrizeTypes.Points
        Else
            Return CType([Enum].Parse(GetType(TPPPrizeTypes), cboType.Value), TPPPrizeTypes)
        End If
    End Function
    ''' <summary>
    ''' Parses txtPlaces as an integer in the current culture and returns 0 for empty or invalid
    ''' text, which SetupScreen and IsOK treat as no places.
    ''' </summary>
    Private Function GetPlaces() As Integer
        Dim nValue As Double
        If Double.TryParse(txtPlaces.Text, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, nValue) Then
            Return Convert.ToInt32(nValue)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Dollars always give 2 decimal places and Merchandise 0; only Points read txtDecimal, giving
    ''' 0 when it does not parse.
    ''' </summary>
    Private Function GetDecimalPlaces() As Integer
        Dim nValue As Double
        Dim nDecimalPlaces As Integer
        Select Case GetTypeEnum()
            Case TPPPrizeTypes.Dollars
                Return 2
            Case TPPPrizeTypes.Merchandise
                Return 0
            Case TPPPrizeTypes.Points
                If Double.TryParse(txtDecimal.Text, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, nValue) Then
                    Return Convert.ToInt32(nValue)
                Else
                    Return 0
                End If
        End Select
        Return nDecimalPlaces
    End Function
    ''' <summary>
    ''' Returns the completed value only when its use box is checked and the text parses as a
    ''' number, otherwise 0; for example, an unchecked box holding 5 gives 0.
    ''' </summary>
    Private Function GetCutValue() As Decimal
        Dim nValue As Double
        If (chkUseCutValue.Checked AndAlso Double.TryParse(txtCut.Text, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.CurrentCulture, nValue)) Then
            Return Convert.ToDecimal(nValue)
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Same rule as GetCutValue, applied to the low round box and its use box.
    ''' </summary>
    Private Function GetRoundValue() As Decimal
        Dim nValue As Double
        If (chkUseRoundValue.Checked AndAlso Double.TryParse(txtRound.Text, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.CurrentCulture, nValue)) Then
            Return Convert.ToDecimal(nValue)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Builds the empty grid: one fixed header row and no place rows, one fixed place column and
    ''' two value columns. SetupScreen adds the place rows later. Editing is on, while dragging,
    ''' merging, resizing, sorting and freezing are off.
    ''' </summary>
    Private Sub SetupGrid()
        With grdPlace
            .Redraw = False

            .ExtendLastCol = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = True
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.None
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
            .HighLight = C1.Win.C1FlexGrid.HighLightEnum.WithFocus

            .Rows.Fixed = 1

            .Rows.Count = 1
            .Cols.Count = 3
            .Cols.Fixed = 1

            With .Cols(CInt(GARMEREXGridColumns.Place))
                .Caption = "Place"
                .DataType = GetType(Int32)
                .Width = 60
            End With

            With .Cols(CInt(GARMEREXGridColumns.StringValue))
                .Caption = "Merchandise"
                .DataType = GetType(String)
                .Width = 150
            End With

            With .Cols(CInt(GARMEREXGridColumns.DecimalValue))
                .Caption = "Points"
                .DataType = GetType(Decimal)
                .Width = 150
            End With

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Rewrites a cut or round box in the display format for the current type, with 2 decimals for
    ''' Dollars and the txtDecimal count for Points. Text that does not parse becomes 0, and for
    ''' Merchandise the text is left as typed.
    ''' </summary>
    Private Sub FormatTextControl(ByVal txt As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric)
        Dim nValue As Double
        Double.TryParse(txt.Text, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.CurrentCulture, nValue)
        Dim nDecimalPlaces As Integer
        Dim nType As TPPPrizeTypes
        nType = GetTypeEnum()
        Select Case nType
            Case TPPPrizeTypes.Dollars
                nDecimalPlaces = 2
            Case TPPPrizeTypes.Points
                nDecimalPlaces = GetDecimalPlaces()
        End Select
        If nType <> TPPPrizeTypes.Merchandise Then
            txt.Text = CPrizeDistributionDetail.ValueFormatted(nValue, 0, nDecimalPlaces)
        End If
    End Sub


#End Region

#Region " Accessors "

    ''' <summary>
    ''' Distribution being edited, or the one created by the first successful Save; it is Nothing
    ''' before that for new or template loads.
    ''' </summary>
    Public ReadOnly Property Distribution() As CPrizeDistribution
        Get
            Return m_objDist
        End Get
    End Property
    ''' <summary>
    ''' Checks, in order, for at least one place, then for a positive amount (Dollars, Points) or
    ''' non-empty text (Merchandise) in every place row, then for non-empty cut and round boxes when
    ''' their use box is checked, then for a name no other distribution holds. It stops at the first
    ''' failure.
    ''' </summary>
    Public Function IsOK() As Boolean
        Dim bOK As Boolean

        'Superficial OK first
        bOK = GetPlaces() >= 1
        If bOK Then
            Dim nType As TPPPrizeTypes
            Dim nPlace As Integer
            Dim strValue As String
            Dim nValue As Double
            Dim nColumn As GARMEREXGridColumns
            Dim objDist As CPrizeDistribution

            nType = GetTypeEnum()
            If nType = TPPPrizeTypes.Merchandise Then
                nColumn = GARMEREXGridColumns.StringValue
            Else
                nColumn = GARMEREXGridColumns.DecimalValue
            End If

            With grdPlace
                For nPlace = .Rows.Fixed To .Rows.Count - 1
                    strValue = Convert.ToString(.Item(nPlace, nColumn))
                    If nColumn = GARMEREXGridColumns.DecimalValue Then
                        ' Each amount must parse in the current culture and be greater than zero,
                        ' so a row left at the default 0 fails.
                        bOK = Double.TryParse(strValue, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.CurrentCulture, nValue) AndAlso nValue > 0
                    Else
                        bOK = (Not strValue Is Nothing AndAlso strValue.Length > 0)
                    End If
                    If Not bOK Then Exit For
                Next

                If bOK Then
                    bOK = Not chkUseCutValue.Checked OrElse (Not txtCut.Text Is Nothing AndAlso txtCut.Text.Length > 0)

                    If bOK Then
                        bOK = Not chkUseRoundValue.Checked OrElse (Not txtRound.Text Is Nothing AndAlso txtRound.Text.Length > 0)

                        If bOK Then
                            ' The name passes when no distribution in the list has it, or when the
                            ' match has the same ID as m_objDist, so keeping the current name is
                            ' allowed; for a new entry any match fails.
                            objDist = m_objDistList.Find(txtName.Text)
                            bOK = (objDist Is Nothing OrElse (Not m_objDist Is Nothing AndAlso m_objDist.PrizeDistributionID = objDist.PrizeDistributionID))
                        End If
                    End If
                End If
            End With
        End If

        Return bOK
    End Function

    ''' <summary>
    ''' Opens the cell editor as soon as the selection moves, so typing goes straight into the cell;
    ''' it is skipped during loading and on the header row.
    ''' </summary>
    Private Sub StartEditing()
        If Not m_bLoading Then
            With grdPlace
                If .Row >= .Rows.Fixed And .Row < .Rows.Count Then
                    .StartEditing(.Row, .Col)
                End If
            End With
        End If
    End Sub

    Public Property Changes() As Boolean
        Get
            Return m_bChanges
        End Get
        Set(ByVal Value As Boolean)
            m_bChanges = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the prize list from the grid for the given type. A new detail is created when none is
    ''' passed; an existing one gets its distribution type set and is cleared and refilled, so its
    ''' entries match the current rows in place order.
    ''' </summary>
    Private Function SetDistribution(ByVal nType As TPPPrizeTypes, Optional ByVal objDist As CPrizeDistributionDetail = Nothing) As CPrizeDistributionDetail
        Dim nPlace As Integer
        Dim strValue As String
        Dim strMerchandise As String

        If objDist Is Nothing Then
            objDist = New CPrizeDistributionDetail(nType)
        Else
            objDist.PrizeDistribution.Type = nType
        End If

        objDist.Clear()

        With grdPlace
            For nPlace = .Rows.Fixed To .Rows.Count - 1
                Select Case nType
                    Case TPPPrizeTypes.Dollars, TPPPrizeTypes.Points
                        strValue = Convert.ToString(.Item(nPlace, 1))
                        ' IsOK runs before Save calls this method, so each amount here has already
                        ' parsed as a positive number.
                        objDist.Add(Convert.ToDecimal(strValue))
                    Case TPPPrizeTypes.Merchandise
                        strMerchandise = Convert.ToString(.Item(nPlace, 2))
                        objDist.Add(strMerchandise)
                End Select
            Next
        End With

        Return objDist
    End Function
    ''' <summary>
    ''' Copies stored values into the visible value column, mapping each grid row to a 0-based
    ''' detail index: with one fixed row, row 1 gets ValueRaw(0). The grid must already have one row
    ''' per entry, which LoadForm ensures by setting txtPlaces from the detail count before
    ''' SetupScreen. The caller's Redraw state is restored afterwards.
    ''' </summary>
    Private Sub LoadDistribution(ByVal objDist As CPrizeDistribution)
        If Not objDist Is Nothing Then
            Dim objDetail As CPrizeDistributionDetail = objDist.Detail
            Dim nRow As Integer
            Dim nPlace As Integer
            Dim nColumn As GARMEREXGridColumns
            Dim bRedraw As Boolean
            Dim nTypeSelected As TPPPrizeTypes

            nTypeSelected = GetTypeEnum()
            If nTypeSelected = TPPPrizeTypes.Merchandise Then
                nColumn = GARMEREXGridColumns.StringValue
            Else
                nColumn = GARMEREXGridColumns.DecimalValue
            End If

            With grdPlace
                bRedraw = .Redraw
                .Redraw = False

                For nRow = .Rows.Fixed To .Rows.Count - 1
                    nPlace = nRow - .Rows.Fixed
                    .Item(nRow, nColumn) = objDetail.ValueRaw(nPlace)
                Next

                .Redraw = bRedraw
            End With
        End If
    End Sub
    ''' <summary>
    ''' Returns False and changes nothing when IsOK fails. Otherwise it either adds a new
    ''' distribution to the list and keeps the returned object, or copies the screen values onto
    ''' m_objDist, refills its detail and calls Update(False). The changes flag is cleared on
    ''' success.
    ''' </summary>
    Public Function Save() As Boolean
        If IsOK() Then
            Dim nType As TPPPrizeTypes
            Dim cCutValue As Decimal
            Dim cRoundValue As Decimal
            Dim nDecimalPlaces As Integer
            Dim objDist As CPrizeDistributionDetail

            nType = GetTypeEnum()
            cRoundValue = GetRoundValue()
            cCutValue = GetCutValue()
            nDecimalPlaces = GetDecimalPlaces()

            If m_objDist Is Nothing Then
                objDist = SetDistribution(nType, Nothing)
                m_objDist = m_objDistList.Add(txtName.Text, chkAward.Checked, cCutValue, chkUseCutValue.Checked, cRoundValue, chkUseRoundValue.Checked, objDist, nDecimalPlaces, True)
            Else
                With m_objDist
                    .Name = txtName.Text
                    .Type = nType
                    .CutValue = cCutValue
                    .RoundValue = cRoundValue
                    .AwardFull = chkAward.Checked
                    .DecimalPlaces = nDecimalPlaces
                    .CutValueUse = chkUseCutValue.Checked
                    .RoundValueUse = chkUseRoundValue.Checked
                    ' The detail is refilled after Type is set, so the rebuilt entries match the
                    ' new type.
                    objDist = SetDistribution(nType, m_objDist.Detail)
                    .Update(False)
                End With
            End If
            m_bChanges = False

            Return True
        End If
        Return False
    End Function
#End Region

#Region " Events "

    ''' <summary>
    ''' Raised with empty arguments after user edits and whenever SetupScreen runs outside loading.
    ''' </summary>
    Public Event Change As ChangeEventHandler

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        If m_bLoading = False Then
            m_bChanges = True
            SetupScreen()
        End If
    End Sub

    Private Sub cboType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboType.SelectedIndexChanged
        If m_bLoading = False Then
            m_bChanges = True
            SetupScreen()
        End If
    End Sub

    Private Sub txtPlaces_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPlaces.TextChanged
        If m_bLoading = False Then
            m_bChanges = True
            SetupScreen()
        End If
    End Sub

    ''' <summary>
    ''' Each finished cell edit marks a change and notifies the owner.
    ''' </summary>
    Private Sub grdPlace_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPlace.AfterEdit
        m_bChanges = True
        RaiseEvent Change(Me, Nothing)
    End Sub
    Private Sub grdPlace_RowColChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPlace.RowColChange
        StartEditing()
    End Sub

    Private Sub txtCut_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCut.Validated
        FormatTextControl(txtCut)
    End Sub
    ''' <summary>
    ''' For Dollars and Points, text that does not parse as a number cancels validation and keeps
    ''' the focus in the box, while Merchandise accepts anything. Validated, and with it the
    ''' reformat, follows only when not cancelled.
    ''' </summary>
    Private Sub txtCut_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtCut.Validating
        Dim nValue As Double
        Dim nType As TPPPrizeTypes
        nType = GetTypeEnum()

        Select Case nType
            Case TPPPrizeTypes.Dollars, TPPPrizeTypes.Points
                e.Cancel = Not Double.TryParse(txtCut.Text, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.CurrentCulture, nValue)
        End Select
    End Sub

    Private Sub txtRound_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRound.Validated
        FormatTextControl(txtRound)
    End Sub
    Private Sub txtRound_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtRound.Validating
        Dim nValue As Double

        Select Case GetTypeEnum()
            Case TPPPrizeTypes.Dollars, TPPPrizeTypes.Points
                e.Cancel = Not Double.TryParse(txtRound.Text, System.Globalization.NumberStyles.Number, System.Globalization.CultureInfo.CurrentCulture, nValue)
        End Select
    End Sub


    ''' <summary>
    ''' The award-full state is read only by Save; re-running SetupScreen here also raises Change.
    ''' </summary>
    Private Sub chkAward_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAward.CheckedChanged
        If Not m_bLoading Then
            m_bChanges = True
            SetupScreen()
        End If
    End Sub

    ''' <summary>
    ''' Typing in the cut or round box only raises Change; reformatting waits for Validated, so the
    ''' text is not rewritten while the user types.
    ''' </summary>
    Private Sub txtCut_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCut.TextChanged
        If Not m_bLoading Then
            m_bChanges = True
            RaiseEvent Change(Me, Nothing)
        End If
    End Sub

    Private Sub txtRound_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRound.TextChanged
        If Not m_bLoading Then
            m_bChanges = True
            RaiseEvent Change(Me, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Each keystroke only flags a change; the new decimal count takes effect on Validated, which
    ''' re-runs SetupScreen to reformat the grid column and the cut and round boxes.
    ''' </summary>
    Private Sub txtDecimal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDecimal.TextChanged
        If Not m_bLoading Then
            m_bChanges = True
            RaiseEvent Change(Me, Nothing)
        End If
    End Sub

    Private Sub txtDecimal_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDecimal.Validated
        SetupScreen()
    End Sub

    ''' <summary>
    ''' Toggling a use box re-runs SetupScreen, which enables or disables its input and shows 0 once
    ''' it is unchecked.
    ''' </summary>
    Private Sub chkUseCutValue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseCutValue.CheckedChanged
        If Not m_bLoading Then
            m_bChanges = True
            SetupScreen()
        End If
    End Sub

    Private Sub chkUseRoundValue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkUseRoundValue.CheckedChanged
        If Not m_bLoading Then
            m_bChanges = True
            SetupScreen()
        End If
    End Sub

    Delegate Sub ChangeEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Sub lblCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCut.Click

    End Sub

#End Region


End Class
