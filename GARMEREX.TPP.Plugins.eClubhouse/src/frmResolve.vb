' Shows a dialog that compares an incoming player record with a player already on file, side by
' side in a grid with one row per field. The constructor stores the record and either a tournament
' player or a master-list player, then SetupForm sets the labels and buttons, SetupGrid defines
' the columns, and PopulateGrid fills them. Which existing object is compared depends on whether
' the tournament player was supplied. The buttons close the dialog with a DialogResult that tells
' the caller how to resolve the match.
Imports GARMEREX.TPP.BusinessLayer
Imports System.DateTime
Imports System.Decimal
Imports GARMEREX.Infrastructure.Utilities
Imports System.ComponentModel
Imports C1.Win.C1FlexGrid

Friend Class frmResolve
    Inherits frmTemplateButtonsOnBottom
    ''' <summary>
    ''' Values are grid column indexes. FieldName is 0 so it lands in the single fixed column set by
    ''' SetupGrid, and New is shown before Existing.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        FieldName = 0
        NewValue = 1
        OldValue = 2
    End Enum

    ''' <summary>
    ''' Each Description becomes the row label. Apart from the two number rows, each member's name
    ''' is also passed as text to ResolvePlayerInfo.GetValue, so renaming a member changes which
    ''' value is looked up.
    ''' </summary>
    Private Enum GARMEREXGridRows
        <Description("GARMEREX No.")> GARMEREXNumber = 0
        <Description("Local No.")> LocalNumber = 1
        <Description("Prefix")> Prefix = 2
        <Description("First Name")> FirstName = 3
        <Description("Middle Name")> MiddleName = 4
        <Description("Last Name")> LastName = 5
        <Description("Suffix")> Suffix = 6
        <Description("Address")> Address = 7
        <Description("City")> City = 8
        <Description("State")> State = 9
        <Description("Zip")> Zip = 10
        <Description("Email")> Email = 11
        <Description("Phone")> Phone = 12
        <Description("Fax")> Fax = 13
    End Enum

    ''' <summary>
    ''' When this is not Nothing it takes precedence over m_objPlayer for the Existing column.
    ''' </summary>
    Private m_objTPlayer As CTournamentPlayer
    Private m_objPlayer As CPlayer
    Private m_objRecordInfo As ResolvePlayerInfo

    Private Const mc_nCols As Integer = 3
    ''' <summary>
    ''' Must match the number of GARMEREXGridRows members, because PopulateGrid adds exactly this
    ''' many data rows.
    ''' </summary>
    Private Const mc_nRows As Integer = 14

    ''' <summary>
    ''' InitializeComponent must run before SetupForm, because SetupForm writes to the form's
    ''' controls and grid.
    ''' </summary>
    Public Sub New(ByVal objTournamentPlayer As CTournamentPlayer, ByVal objPlayer As CPlayer, ByVal objRecordInfo As ResolvePlayerInfo)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTournamentPlayer, objPlayer, objRecordInfo)
    End Sub

    ''' <summary>
    ''' PopulateGrid reads m_objPlayer whenever the tournament player is Nothing, so callers need to
    ''' supply at least one of the two.
    ''' </summary>
    Private Sub SetupForm(ByVal objTournamentPlayer As CTournamentPlayer, ByVal objPlayer As CPlayer, ByVal objRecordInfo As ResolvePlayerInfo)
        SetWaitCursor(True)

        m_objRecordInfo = objRecordInfo
        m_objTPlayer = objTournamentPlayer
        m_objPlayer = objPlayer

        lblName.Text = CPlayer.BuildNameFull(objRecordInfo.Prefix, objRecordInfo.FirstName, objRecordInfo.MiddleName, objRecordInfo.LastName, objRecordInfo.Suffix)
        ' A tournament player wins even if objPlayer is also given. Here the Existing button is
        ' hidden and Cancel is relabeled and widened to fit the longer text.
        If Not objTournamentPlayer Is Nothing Then

            lblExisting.Text = "Currently in Tournament"
            cmdExisting.Visible = False
            cmdCancel.Text = "Players are the same"
            cmdCancel.Width = 124
        ElseIf Not objPlayer Is Nothing Then
            lblExisting.Text = "In Master Player List, but not in tournament"
            cmdExisting.Visible = True
        End If

        ' Invokes the size-change routine directly, after the button visibility and width changes
        ' above.
        FormSizeChanged(Me, Nothing)

        SetWaitCursor(False)

        'Setup Grid
        SetupGrid()

        'Populate Grid
        PopulateGrid()
    End Sub

    ''' <summary>
    ''' Rebuilds all data rows from scratch. Each row's New cell comes from the incoming record and
    ''' its Existing cell from the chosen player object.
    ''' </summary>
    Private Sub PopulateGrid()
        Dim nRows As Integer, nRowCounter As Integer
        Dim strValue As String, nValue As Integer
        Dim objAddress As CAddress
        Dim objPlayer As CPlayer

        'Paint the Grid
        With grdCompare
            .Redraw = False

            ' Cutting back to the header rows first means a repeat call replaces the data rows
            ' instead of appending to them.
            .Rows.Count = .Rows.Fixed
            .Rows.Count += mc_nRows

            nRows = .Rows.Fixed
            nRowCounter = 0

            'Determine which Address and Player object to use
            If m_objTPlayer Is Nothing Then
                objAddress = m_objPlayer.Address
                objPlayer = m_objPlayer
            Else
                objAddress = m_objTPlayer.Player.Address
                objPlayer = m_objTPlayer.Player
            End If

            For Each r As GARMEREXGridRows In [Enum].GetValues(GetType(GARMEREXGridRows))
                ' Row index is the enum value plus the fixed header row, so GARMEREXGridRows must
                ' stay numbered from 0 without gaps, and mc_nRows must equal its member count or
                ' this indexing runs past the rows added above.
                Dim objRow As Row = grdCompare.Rows(r + .Rows.Fixed)
                objRow(GARMEREXGridColumns.FieldName) = General.EnumeratedTypeGetDescription(r)
                strValue = Nothing
                ' A number of zero or less is left blank. For example, a LocalNumber of 0 gives an
                ' empty New cell, not "0".
                Select Case r
                    Case GARMEREXGridRows.GARMEREXNumber
                        If m_objRecordInfo.GARMEREXNumber > 0 Then strValue = m_objRecordInfo.GARMEREXNumber.ToString
                    Case GARMEREXGridRows.LocalNumber
                        If m_objRecordInfo.LocalNumber > 0 Then strValue = m_objRecordInfo.LocalNumber.ToString
                    ' Looks up the text value by the enum member's name, for example "FirstName"
                    ' or "Zip".
                    Case Else
                        strValue = m_objRecordInfo.GetValue(r.ToString)
                End Select
                objRow(GARMEREXGridColumns.NewValue) = strValue

                strValue = Nothing
                Select Case r
                    Case GARMEREXGridRows.FirstName
                        If m_objTPlayer Is Nothing Then
                            strValue = m_objPlayer.FirstName
                        Else
                            strValue = m_objTPlayer.FirstName
                        End If
                    Case GARMEREXGridRows.MiddleName
                        If m_objTPlayer Is Nothing Then
                            strValue = m_objPlayer.MiddleName
                        Else
                            strValue = m_objTPlayer.MiddleName
                        End If
                    Case GARMEREXGridRows.LastName
                        If m_objTPlayer Is Nothing Then
                            strValue = m_objPlayer.LastName
                        Else
                            strValue = m_objTPlayer.LastName
                        End If
                    Case GARMEREXGridRows.Prefix
                        If m_objTPlayer Is Nothing Then
                            strValue = m_objPlayer.Prefix
                        Else
                            strValue = m_objTPlayer.Prefix
                        End If
                    Case GARMEREXGridRows.Suffix
                        If m_objTPlayer Is Nothing Then
                            strValue = m_objPlayer.Suffix
                        Else
                            strValue = m_objTPlayer.Suffix
                        End If
                    Case GARMEREXGridRows.City
                        strValue = objAddress.City
                    Case GARMEREXGridRows.State
                        strValue = objAddress.State
                    Case GARMEREXGridRows.Zip
                        strValue = objAddress.Zip
                    Case GARMEREXGridRows.Address
                        strValue = objAddress.Address
                    Case GARMEREXGridRows.Phone
                        strValue = objAddress.Phone
                    Case GARMEREXGridRows.Fax
                        strValue = objAddress.Fax
                    Case GARMEREXGridRows.Email
                        strValue = objAddress.Email
                    Case GARMEREXGridRows.GARMEREXNumber
                        If objPlayer.GARMEREXNumber > 0 Then
                            nValue = objPlayer.GARMEREXNumber
                            ' Pads to seven digits, so 1234 shows as "0001234". The New column
                            ' uses plain ToString, so the same number shows there as "1234".
                            strValue = nValue.ToString("0000000")
                        End If
                    Case GARMEREXGridRows.LocalNumber
                        If objPlayer.LocalNumber > 0 Then
                            nValue = objPlayer.LocalNumber
                            strValue = nValue.ToString
                        End If
                End Select
                objRow(GARMEREXGridColumns.OldValue) = strValue
            Next

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Gives the grid one header row and a fixed label column, and makes it read-only. Rows are
    ''' left for PopulateGrid to add.
    ''' </summary>
    Private Sub SetupGrid()
        'Setup the Columns
        With grdCompare
            'Disable Redraw
            .Redraw = False

            'Set the Grid Properties
            .Rows.Fixed = 1
            ' Only the header row remains after this, so any earlier data is cleared before
            ' PopulateGrid adds its rows.
            .Rows.Count = 1
            .Cols.Fixed = 1
            ' Must stay equal to the number of GARMEREXGridColumns members.
            .Cols.Count = mc_nCols

            'Setup AllowEditing, etc
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowEditing = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.Both
            ' Users can sort on one column by clicking its header, which reorders the field rows
            ' on screen.
            .AllowSorting = AllowSortingEnum.SingleColumn
            .ShowSort = True
            .SelectionMode = SelectionModeEnum.Row
            .ExtendLastCol = True

            ' The focused cell uses the system highlight colors, so it follows the Windows color
            ' scheme.
            With .Styles.Focus
                .BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
                .ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
            End With

            ' The label column is narrower than the two 140-wide value columns, and ExtendLastCol
            ' stretches the rightmost one to fill the grid.
            With .Cols(GARMEREXGridColumns.FieldName)
                .DataType = GetType(String)
                .Caption = "Value"
                .Width = 100
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.OldValue)
                .DataType = GetType(String)
                .Width = 140
                .Caption = "Existing"
                .Style.WordWrap = True
            End With

            With .Cols(GARMEREXGridColumns.NewValue)
                .DataType = GetType(String)
                .Width = 140
                .Caption = "New"
                .Style.WordWrap = True
            End With

            'Enable Redraw
            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' Ignore tells the caller to go with the existing master-list player. This button is visible
    ''' only when no tournament player was given.
    ''' </summary>
    Private Sub cmdExisting_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExisting.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Ignore
    End Sub

    ''' <summary>
    ''' OK is returned to the caller as the accept result, separate from the Ignore result of the
    ''' Existing button.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
