' Shows an existing player and an incoming player side by side so the user can decide how to
' resolve an import match, and reports the choice back to the caller through DialogResult and
' ForAll. The constructor fills the name label and then calls SetupGrid, which writes a display
' label and a hidden field key into each grid row from the row enum. PopulateGridColumn is then
' called once per player and uses each row's hidden key to read the matching property by
' reflection. The two "all" buttons set the shared flag so the caller can apply one answer to the
' remaining matches.
Option Strict On
Option Explicit On 

Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid

Public Class frmTournamentImportResolve
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent has to run before SetupForm, because SetupForm writes to lblName and
    ''' grdCompare, which it creates.
    ''' </summary>
    Public Sub New(ByVal objCurrent As GARMEREX.TPP.BusinessLayer.CPlayer, ByVal objNew As GARMEREX.TPP.BusinessLayer.CPlayer)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objCurrent, objNew)

    End Sub

#End Region

#Region "Enums"

    ''' <summary>
    ''' Each member's ordinal is its grid row index, with Titles (0) as the fixed header row. The
    ''' member name is the hidden key: text after an underscore names a CAddress property, and any
    ''' other name is a CPlayer property. The Description is the visible row label.
    ''' </summary>
    Private Enum GARMEREXGridRows
        Titles
        <System.ComponentModel.Description("Birth Date")> BirthDate
        <System.ComponentModel.Description("City")> Address_City
        <System.ComponentModel.Description("State")> Address_State
        <System.ComponentModel.Description("Phone")> Address_Phone
        <System.ComponentModel.Description("Email Address")> Address_Email
        <System.ComponentModel.Description("Club Name")> ClubName
        <System.ComponentModel.Description("GARMEREX Number")> GARMEREXNumber
        <System.ComponentModel.Description("Home Town")> Hometown
        <System.ComponentModel.Description("Member")> Member
        <System.ComponentModel.Description("Pro")> Pro
        <System.ComponentModel.Description("School")> School
    End Enum

    ''' <summary>
    ''' Ordinals are grid column indices, so these members index the cells directly; FieldObjectName
    ''' is the hidden key column.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        FieldName
        FieldObjectName
        OldValue
        NewValue
    End Enum

#End Region

#Region "Class Level Variables"

    ''' <summary>
    ''' Set only after the user confirms one of the two "all" buttons, and it is never cleared in
    ''' this form.
    ''' </summary>
    Private m_bAll As Boolean

    ''' <summary>
    ''' 12 rows are the Titles header plus 11 field rows, so adding a field means changing both the
    ''' enum and this count.
    ''' </summary>
    Private Const mc_nRows As Integer = 12
    Private Const mc_nCols As Integer = 4

#End Region

#Region "Properties"

    ''' <summary>
    ''' The caller reads this after the dialog closes, together with DialogResult: OK means the
    ''' existing match was chosen and Cancel means a new player is created.
    ''' </summary>
    Public ReadOnly Property ForAll() As Boolean
        Get
            Return m_bAll
        End Get
    End Property

#End Region

#Region "Setup Form"

    Private Sub SetupForm(ByVal objCurrent As GARMEREX.TPP.BusinessLayer.CPlayer, ByVal objNew As GARMEREX.TPP.BusinessLayer.CPlayer)

        lblName.Text = objCurrent.NameFull()

        'setup the grid for editing
        SetupGrid()

        'setup the existing column
        PopulateGridColumn(GARMEREXGridColumns.OldValue, objCurrent)

        'setup the New column
        PopulateGridColumn(GARMEREXGridColumns.NewValue, objNew)

    End Sub

    ''' <summary>
    ''' Fills one value column for one player. For example, the key "Address_City" has its
    ''' underscore at position 7, so it becomes "City" and is read from objPlayer.Address as a
    ''' CAddress property. "BirthDate" has no underscore, so it is read from objPlayer itself.
    ''' </summary>
    Private Sub PopulateGridColumn(ByVal nColumn As GARMEREXGridColumns, ByVal objPlayer As GARMEREX.TPP.BusinessLayer.CPlayer)

        Dim objPlayerSource As Object, objPlayerType As System.Type
        Dim typePlayer As System.Type = GetType(GARMEREX.TPP.BusinessLayer.CPlayer)
        Dim typeAddress As System.Type = GetType(GARMEREX.TPP.BusinessLayer.CAddress)
        Dim nPos As Integer
        Dim nRow As Integer
        Dim strFieldName As String
        Dim prpPlayerField As System.Reflection.PropertyInfo

        'set up result grid
        With grdCompare
            ' Turning off repainting during the row loop avoids a redraw for each cell; it is
            ' switched back on after the loop.
            .Redraw = False

            For nRow = .Rows.Fixed To .Rows.Count - 1

                'get the field name from the hidden column
                strFieldName = .Item(nRow, GARMEREXGridColumns.FieldObjectName).ToString()

                'see if this is an address propert or a player property
                nPos = strFieldName.IndexOf("_"c)
                If nPos >= 0 Then
                    'extract only the field name
                    strFieldName = strFieldName.Substring(nPos + 1)
                    objPlayerSource = objPlayer.Address
                    objPlayerType = typeAddress
                Else
                    objPlayerSource = objPlayer
                    objPlayerType = typePlayer
                End If

                'get the player field information based on the name passed in
                prpPlayerField = objPlayerType.GetProperty(strFieldName)

                ' A key with no matching public property leaves the cell empty instead of raising
                ' an error, so a misspelled enum member shows as a blank row.
                If prpPlayerField Is Nothing Then
                    .Item(nRow, nColumn) = Nothing
                Else
                    ' see if the property is an enumerated type
                    If prpPlayerField.PropertyType.IsSubclassOf(GetType(System.Enum)) Then
                        .Item(nRow, nColumn) = GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(CType(prpPlayerField.GetValue(objPlayerSource, Nothing), [Enum]))
                    Else
                        .Item(nRow, nColumn) = Convert.ToString(prpPlayerField.GetValue(objPlayerSource, Nothing))
                    End If
                End If

            Next nRow

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Must run before PopulateGridColumn, because the hidden key column it fills is what that
    ''' method reads.
    ''' </summary>
    Private Sub SetupGrid()

        With grdCompare
            .Redraw = False
            'setup the row values
            .Rows.Fixed = 1         'one fixed row
            ' Must equal the GARMEREXGridRows member count.
            .Rows.Count = mc_nRows 'titles and 11 fields 
            .Cols.Fixed = 1         'one fixed column

            ' Must equal the GARMEREXGridColumns member count.
            .Cols.Count = mc_nCols 'value, newfield name, existing value, new value

            'setup the column properites
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            ' The grid is for display only; the choice is made with the buttons, not by editing
            ' cells.
            .AllowEditing = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.Both
            .AllowSorting = AllowSortingEnum.SingleColumn
            .ShowSort = True
            .SelectionMode = SelectionModeEnum.Row
            .ExtendLastCol = True

            'setup the focus style (reverse video 1)
            With .Styles.Focus
                .BackColor = Color.FromKnownColor(KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(KnownColor.HighlightText)
            End With

            'setup the Value column 
            With .Cols(0)
                .DataType = GetType(System.String)
                .Caption = "Value"
                .Width = 100
                .Style.WordWrap = True
            End With

            'setup the newfield name hidden column
            With .Cols(1)
                .DataType = GetType(System.String)
                .Visible = False
            End With

            'setup the existing column 
            With .Cols(2)
                .DataType = GetType(System.String)
                .Width = 195
                .Caption = "Existing"
                .Style.WordWrap = True
            End With

            'setup the new column 
            With .Cols(3)
                .DataType = GetType(System.String)
                .Width = 195
                .Caption = "New"
                .Style.WordWrap = True
            End With

            '============ Populate the Value and Field Name columns ==================
            For Each GARMEREXGridRow As GARMEREXGridRows In [Enum].GetValues(GetType(GARMEREXGridRows))
                ' Titles is skipped because row 0 is the fixed header that shows the column
                ' captions.
                If Not GARMEREXGridRow = GARMEREXGridRows.Titles Then
                    ' CInt of the member gives its row index, for example Address_City is row 2.
                    ' Column 0 gets the label and column 1 the member name as the key.
                    .Item(CInt(GARMEREXGridRow), 0) = GARMEREX.Infrastructure.Utilities.General.EnumeratedTypeGetDescription(CType(GARMEREXGridRow, [Enum]))
                    .Item(CInt(GARMEREXGridRow), 1) = GARMEREXGridRow.ToString
                End If
            Next

            .Redraw = True
        End With

    End Sub

#End Region

#Region "OK Click"

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Setting DialogResult closes the modal dialog and keeps this single match; ForAll stays
        ' unchanged.
        Me.DialogResult = DialogResult.OK

    End Sub

    ''' <summary>
    ''' Answering No leaves the dialog open and the flag unchanged.
    ''' </summary>
    Private Sub cmdExistingAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExistingAll.Click
        If System.Windows.Forms.MessageBox.Show("When matching a player by name, this will use that match.  You will no longer be prompted on each match.  Do you wish to continue?", "Tournament Pairing Program", System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            m_bAll = True
            Me.DialogResult = DialogResult.OK
        End If
    End Sub


#End Region

#Region "Cancel Click"

    ''' <summary>
    ''' Sends back Cancel without setting the flag, so only this match is affected.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub


#End Region

    ''' <summary>
    ''' Uses the same flag as the existing-all button; the caller tells the two apart only by the
    ''' Cancel result.
    ''' </summary>
    Private Sub cmdCreateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateAll.Click
        If System.Windows.Forms.MessageBox.Show("This will ignore any matches based solely on name and create a new player instead.  You will no longer be prompted on each match.  Do you wish to continue?", "Tournament Pairing Program", System.Windows.Forms.MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            m_bAll = True
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub
End Class
