' Shows a dialog comparing an imported player's values with the copy of that player already in the
' tournament or in the master player list. The constructor passes everything to SetupForm, which
' stores the inputs, sets the name label and buttons by which existing record was supplied, and
' then builds and fills the grid. Each grid row pairs a field name with the existing value and the
' imported value. The caller reads the choice from DialogResult: OK, Ignore from the
' existing-player button, or whatever the cancel button returns.
Option Explicit On
Option Strict On

Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Utilities.General

Friend Class frmResolve
    Inherits frmTemplateButtonsOnBottom

    ''' <summary>
    ''' The enum values are the grid column indexes: FieldName is 0, the fixed column, so New (1)
    ''' appears before Existing (2).
    ''' </summary>
    Private Enum GARMEREXGridColumns
        FieldName
        NewValue
        OldValue
    End Enum

    Private m_objIE As CImportExport
    Private m_objImport As CImport

    Private m_objFields As ArrayList
    Private m_objTPlayer As TPP.BusinessLayer.CTournamentPlayer
    Private m_objPlayer As TPP.BusinessLayer.CPlayer
    ''' <summary>
    ''' Imported values, matched to m_objFields by position rather than by grid row.
    ''' </summary>
    Private m_szData() As String

    ''' <summary>
    ''' Must equal the number of GARMEREXGridColumns values, or column indexing in SetupGrid fails.
    ''' </summary>
    Private Const mc_nCols As Integer = 3


    Public Sub New(ByVal szData() As String, ByVal objArrayFields As ArrayList, ByVal objTournamentPlayer As TPP.BusinessLayer.CTournamentPlayer, ByVal objPlayer As TPP.BusinessLayer.CPlayer, ByVal objImport As CImport)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(szData, objArrayFields, objTournamentPlayer, objPlayer, objImport)
    End Sub

    ''' <summary>
    ''' A tournament player takes priority over a master-list player when choosing which record to
    ''' compare against and which buttons to show.
    ''' </summary>
    Private Sub SetupForm(ByVal szData() As String, ByVal objFields As ArrayList, ByVal objTournamentPlayer As TPP.BusinessLayer.CTournamentPlayer, ByVal objPlayer As TPP.BusinessLayer.CPlayer, ByVal objImport As CImport)
        SetWaitCursor(True)

        m_objImport = objImport
        m_objFields = objFields
        m_szData = szData
        m_objTPlayer = objTournamentPlayer
        m_objPlayer = objPlayer

        With m_objImport
            Me.lblName.Text = TPP.BusinessLayer.CPlayer.BuildNameFull(.Prefix, .FirstName, .MiddleName, .LastName, .Suffix)
        End With

        ' the T player is not null on two cases.
        ' if the player is already in the player list and already in the tournament. then it's default
        ' is to compare the existing tournat player with the new import values.
        If Not objTournamentPlayer Is Nothing Then
            Me.lblExisting.Text = "Currently in Tournament"
            Me.cmdExisting.Visible = False
            Me.cmdCancel.Text = "Players are the same"
            Me.cmdCancel.Width = 124
        ElseIf Not objPlayer Is Nothing Then
            Me.lblExisting.Text = "In Master Player List, but not in tournament"
            Me.cmdExisting.Visible = True
        End If

        Call FormSizeChanged(Me, Nothing)
        SetWaitCursor(False)

        ' SetupGrid must run first because PopulateGrid relies on the fixed header row and the
        ' column layout it creates.
        SetupGrid()
        PopulateGrid()
    End Sub

    Private Sub PopulateGrid()

        With grdCompare
            ' True when no tournament player was given, so the Existing column is read from the
            ' master-list player instead.
            Dim bExisting As Boolean = (m_objTPlayer Is Nothing)
            .Redraw = False
            .Rows.Count = .Rows.Fixed
            ' Rows are sized for every field up front, and one row is removed for each field with
            ' an empty name. For fields [A, "", B], the count goes 1 + 3 - 1 = 3.
            .Rows.Count += m_objFields.Count

            Dim nRow As Integer = .Rows.Fixed
            Dim i As Integer = 0

            Dim objRow As C1.Win.C1FlexGrid.Row
            For Each objField As PlayerImportExportField In m_objFields
                If Not StringEmpty(objField.Fieldname) Then
                    objRow = grdCompare.Rows(nRow)
                    objRow(GARMEREXGridColumns.FieldName) = objField.Fieldname
                    Dim objData As TPP.PlugIns.ImportExport.ExportData

                    If bExisting Then
                        objData = objField.GetDataValue(m_objPlayer)
                    Else
                        objData = objField.GetDataValue(m_objTPlayer)
                    End If

                    objRow(GARMEREXGridColumns.OldValue) = objData.Data

                    ' If the imported data has fewer entries than there are fields, the trailing
                    ' fields show an empty New value instead of raising an index error.
                    If m_szData.Length > i Then
                        objRow(GARMEREXGridColumns.NewValue) = m_szData(i)
                    Else
                        objRow(GARMEREXGridColumns.NewValue) = Nothing
                    End If

                    objRow = Nothing

                    nRow += 1
                Else
                    .Rows.Count -= 1
                End If
                ' i advances for skipped fields too, so the data stays aligned with field
                ' positions. For fields [A, "", B] and data [x, y, z], B shows z, not y.
                i += 1
            Next
            .Redraw = True
        End With
    End Sub

    Private Sub SetupGrid()
        With Me.grdCompare
            .Redraw = False
            .Rows.Fixed = 1
            .Rows.Count = 1
            .Cols.Fixed = 1
            .Cols.Count = mc_nCols
            .AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
            .AllowDrop = False
            .AllowEditing = False
            .AllowFreezing = C1.Win.C1FlexGrid.AllowFreezingEnum.None
            .AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.None
            .AllowResizing = C1.Win.C1FlexGrid.AllowResizingEnum.Both
            .AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.SingleColumn
            .ShowSort = True
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row

            .ExtendLastCol = True

            With .Styles.Focus
                .BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
                .ForeColor = Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
            End With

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

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' This button is only visible in the master-list-only case, so Ignore can only come from that
    ''' case.
    ''' </summary>
    Private Sub cmdExisting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExisting.Click
        Me.DialogResult = DialogResult.Ignore
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Setting DialogResult closes the modal form and returns OK to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
