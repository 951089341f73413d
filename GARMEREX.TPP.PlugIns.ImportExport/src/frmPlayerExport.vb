''' <summary>
''' Lets the user pick players in a selection grid and writes the chosen fields for them to a file,
''' either as an XML dataset with schema or as one text line per player. The Boolean given to the
''' constructor fixes the mode for the form's lifetime: master players from the engine or players of
''' the current tournament. SetupForm loads one of the two collections and fills the grid from it,
''' and Export later finds each selected grid ID in that same collection. Clicking OK checks the
''' target folder, runs Export and, on success, stores the format and file as global preferences so
''' the next SetupForm preselects them. The host's player, team and flight menu is disabled while
''' the form is open and re-enabled when it closes.
''' </summary>
Public Class frmPlayerExport
    Inherits GARMEREX.TPP.PlugIns.ImportExport.frmTemplateImportExport

    ''' <summary>
    ''' The values index the first dimension of the array handed to the grid, so their order 0 to 2
    ''' fixes where each value sits in a grid row.
    ''' </summary>
    Private Enum GARMEREXGridColumns As Integer
        PlayerID
        PlayerName
        GARMEREXNumber
    End Enum

    ''' <summary>
    ''' Chosen once in SetupForm; it decides which of the two collections below is loaded, and every
    ''' later branch tests it again, so only one collection is ever filled.
    ''' </summary>
    Private m_bMasterPlayerOnly As Boolean = False
    Private m_objMasterPlayers As GARMEREX.TPP.BusinessLayer.CPlayers
    Private m_objPlayers As GARMEREX.TPP.BusinessLayer.CTournamentPlayers

    ''' <summary>
    ''' InitializeComponent must run before SetupForm, because SetupForm reads and sets cboFormat,
    ''' txtFile and gsPlayer.
    ''' </summary>
    Public Sub New(objTPP As GARMEREX.TPP.PlugIns.ImportExport.TPPPlayerImportExport, bMasterPlayerOnly As Boolean)
        MyBase.New()

        Me.InitializeComponent()

        SetupForm(objTPP, bMasterPlayerOnly)

    End Sub

    ''' <summary>
    ''' Overloads hides the base SetupForm, adds the mode flag and then calls the base version in
    ''' Export mode before loading any data.
    ''' </summary>
    Protected Overloads Sub SetupForm(objTPP As GARMEREX.TPP.PlugIns.ImportExport.TPPPlayerImportExport, bMasterPlayerOnly As Boolean)
        Dim arrCombinedData As Object(,)
        Dim objCol As GARMEREX.Infrastructure.Controls.Grid.SelectionColumn
        Dim nCount As Integer
        Dim objPlayer As GARMEREX.TPP.BusinessLayer.CPlayer
        Dim objTPPPlayer As GARMEREX.TPP.BusinessLayer.CTournamentPlayer

        m_bMasterPlayerOnly = bMasterPlayerOnly
        If m_bMasterPlayerOnly Then
            Me.Text = "Master Player Export"
        End If

        ' The wait cursor stays on until the grid is filled and the buttons are set, at the end of
        ' this method.
        SetWaitCursor(True)

        MyBase.SetupForm(objTPP, ImportExportMode.Export)

        'Get the default format and select it if it is allowed
        Dim strDefaultFormat As String = GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.PlayerExportFormat)
        ' The stored format is applied only while the combo still lists it, so a stale preference
        ' leaves the base selection in place.
        If cboFormat.FindItem(strDefaultFormat) IsNot Nothing Then
            cboFormat.Value = strDefaultFormat
        End If

        'Get the default export file if any
        strDefaultFormat = GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.PlayerExportFile)
        ' strDefaultFormat is reused here to hold the stored file path; an empty or missing
        ' preference leaves the text box unchanged.
        If strDefaultFormat IsNot Nothing AndAlso strDefaultFormat.Length > 0 Then
            txtFile.Text = strDefaultFormat
        End If

        'Load the Players
        If m_bMasterPlayerOnly Then
            Me.m_objMasterPlayers = Me.TPP.TPPEngine.Players()
        Else
            Me.m_objPlayers = Me.TPP.Tournament.Players()
        End If

        If m_bMasterPlayerOnly Then
            nCount = Me.m_objMasterPlayers.Count
        Else
            nCount = Me.m_objPlayers.Count
        End If

        ' The first bound of 2 gives indices 0 to 2, one per GARMEREXGridColumns value. With no
        ' players, nCount - 1 is -1 and the array has no rows.
        ReDim arrCombinedData(2, nCount - 1)

        If m_bMasterPlayerOnly Then
            nCount = 0
            For Each objPlayer In Me.m_objMasterPlayers
                ' Master rows carry PlayerID, and tournament rows carry TournamentPlayerID. Export
                ' reads this ID back from the grid and passes it to the Find of the same
                ' collection, so each mode uses matching IDs.
                arrCombinedData(GARMEREXGridColumns.PlayerID, nCount) = objPlayer.PlayerID
                arrCombinedData(GARMEREXGridColumns.PlayerName, nCount) = objPlayer.NameFull()
                ' A GARMEREX number of 0 is stored as Nothing, so the grid shows an empty cell
                ' instead of 0.
                If objPlayer.GARMEREXNumber = 0 Then
                    arrCombinedData(GARMEREXGridColumns.GARMEREXNumber, nCount) = Nothing
                Else
                    arrCombinedData(GARMEREXGridColumns.GARMEREXNumber, nCount) = objPlayer.GARMEREXNumber
                End If
                ' nCount now serves as the row index; after the loop it again equals the number of
                ' players.
                nCount += 1
            Next
        Else
            nCount = 0
            For Each objTPPPlayer In Me.m_objPlayers
                arrCombinedData(GARMEREXGridColumns.PlayerID, nCount) = objTPPPlayer.TournamentPlayerID
                arrCombinedData(GARMEREXGridColumns.PlayerName, nCount) = objTPPPlayer.NameFull()
                ' A tournament player's number is read from its linked Player object.
                If objTPPPlayer.Player.GARMEREXNumber = 0 Then
                    arrCombinedData(GARMEREXGridColumns.GARMEREXNumber, nCount) = Nothing
                Else
                    arrCombinedData(GARMEREXGridColumns.GARMEREXNumber, nCount) = objTPPPlayer.Player.GARMEREXNumber
                End If
                nCount += 1
            Next
        End If

        With Me.gsPlayer
            ' Drawing is suspended while columns and rows are added and is restored at the end of
            ' the block.
            .Redraw = False

            objCol = .Columns.Add(GetType(String), "Name")
            objCol.Width = 150

            objCol = .Columns.Add(GetType(Int32), "GARMEREX Number")

            .Available.Add(arrCombinedData, True)
            .Columns.Sort(GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, 0)
            .AutoResize = True

            ' This runs only when the selection is empty after loading, since EnableButtons keeps
            ' OK disabled while Selected.Count is 0.
            If .Selected.Count = 0 Then
                .MoveToSelected(True)
            End If

            .Redraw = True
        End With

        ' The menu stays disabled while the form is open; the Closing handler turns it back on.
        Me.TPP.Host.SetupPlayerTeamFlightMenu(False, False, False, False)

        ' This must come after the grid is filled, because the OK state depends on the selected
        ' count.
        EnableButtons()

        SetWaitCursor(False)
    End Sub

    Protected Overrides Sub EnableButtons()
        MyBase.EnableButtons()

        ' OK needs both the flag kept in cmdOK.Tag and at least one selected player;
        ' Convert.ToBoolean turns a Nothing Tag into False.
        Me.cmdOK.Enabled = (Convert.ToBoolean(Me.cmdOK.Tag) AndAlso gsPlayer.Selected.Count > 0)
    End Sub

    ''' <summary>
    ''' Returns False without writing anything when the format has no fields, and True after the
    ''' file is written. An exception passes to the caller only after Finally has reset the cursor
    ''' and the progress bar.
    ''' </summary>
    Private Function Export() As Boolean
        Dim objPlayer As GARMEREX.TPP.BusinessLayer.CPlayer
        Dim objTPPPlayer As GARMEREX.TPP.BusinessLayer.CTournamentPlayer

        SetWaitCursor(True)

        Dim strProgress As String = "Exporting..."
        Me.TPP.SetProgressBar(strProgress, 0)

        ' The format name picks both the field list and the file type, and the field order sets
        ' the column order in the DataTable and in each text line.
        Dim arrObjExportFields As System.Collections.ArrayList = ImportExportObject.PlayerImportExportFields(cboFormat.Value)
        Dim typeFormat As CImportExport.FormatTypes = ImportExportObject.GetFormatFileFormat(cboFormat.Value)

        ' This exit is outside the Try block, so it resets the cursor and the progress bar itself.
        If arrObjExportFields Is Nothing OrElse arrObjExportFields.Count = 0 Then
            SetWaitCursor(False)
            Me.TPP.SetProgressBar(Nothing, 0)
            Return False
        End If

        Try
            Dim dsXML As System.Data.DataSet
            Dim nCount As Integer = gsPlayer.Selected.Count

            Dim nPlayerID As Integer
            Dim arrSelected As New ArrayList

            Dim field As GARMEREX.TPP.PlugIns.ImportExport.PlayerImportExportField
            Dim swFile As IO.StreamWriter
            Dim strFullName As String = txtFile.Text

            ' XML is built in memory and saved at the end, while other formats write line by line
            ' to a new text file that replaces any existing file.
            Select Case typeFormat
                Case CImportExport.FormatTypes.XML
                    'Create a new dataset
                    dsXML = New Data.DataSet(cboFormat.Value)

                    'Create a new dataTable with all the data
                    dsXML.Tables.Add(ImportExportObject.PlayerExportCreateDataTable(cboFormat.Value, arrObjExportFields))
                Case Else
                    If IO.File.Exists(strFullName) Then
                        IO.File.Delete(strFullName)
                    End If

                    swFile = IO.File.CreateText(strFullName)
            End Select

            Dim i As Integer
            For i = 0 To nCount - 1
                nPlayerID = Convert.ToInt32(gsPlayer.Selected.ID(i))
                ' arrSelected is reused for each player and cleared so that each line holds only
                ' that player's values.
                arrSelected.Clear()

                If m_bMasterPlayerOnly Then
                    objPlayer = Me.m_objMasterPlayers.Find(nPlayerID, GARMEREX.TPP.BusinessLayer.TPPPlayerFindMethod.ID)
                Else
                    objTPPPlayer = Me.m_objPlayers.Find(nPlayerID, GARMEREX.TPP.BusinessLayer.TPPTournamentPlayerFind.ID)
                End If

                If typeFormat = CImportExport.FormatTypes.XML Then
                    'Get each one of the fields for this player
                    Dim intLoop As Integer = 0
                    Dim rowNew As DataRow = dsXML.Tables(0).NewRow
                    Dim strData As String

                    For Each field In arrObjExportFields
                        Dim oeValue As ExportData

                        If Me.m_bMasterPlayerOnly Then
                            oeValue = field.GetDataValue(objPlayer)
                            strData = oeValue.Data
                        Else
                            oeValue = field.GetDataValue(objTPPPlayer)
                            strData = oeValue.Data
                        End If

                        ' Each field's text value is converted to its column type. Dates equal to
                        ' 1/1/1900 and empty strings leave the cell unset, so no value is stored
                        ' for them.
                        Select Case field.ReturnType
                            Case CImportExport.ReturnTypes.BooleanValue
                                rowNew(intLoop) = Convert.ToBoolean(strData)
                            Case CImportExport.ReturnTypes.DateValue
                                Dim dateValue As Date = Convert.ToDateTime(strData)

                                If dateValue <> #1/1/1900# Then
                                    rowNew(intLoop) = dateValue
                                End If
                            Case CImportExport.ReturnTypes.NumericValue
                                rowNew(intLoop) = Convert.ToDecimal(strData)
                            Case CImportExport.ReturnTypes.StringValue
                                If strData IsNot Nothing AndAlso strData.Length > 0 Then
                                    rowNew(intLoop) = strData
                                End If
                        End Select

                        intLoop += 1
                    Next

                    dsXML.Tables(0).Rows.Add(rowNew)
                Else
                    If Me.m_bMasterPlayerOnly Then
                        If objPlayer IsNot Nothing Then
                            For Each field In arrObjExportFields
                                arrSelected.Add(field.GetDataValue(objPlayer))
                            Next
                        End If
                    Else
                        If objTPPPlayer IsNot Nothing Then
                            For Each field In arrObjExportFields
                                arrSelected.Add(field.GetDataValue(objTPPPlayer))
                            Next
                        End If
                    End If

                    ' ExportGetLine joins this player's field values into one line for the chosen
                    ' format.
                    swFile.WriteLine(ImportExportObject.ExportGetLine(typeFormat, arrSelected))
                End If

                ' The progress percentage is rounded by Convert.ToInt32. For example, with 3
                ' players the steps are 100/3 = 33.3 giving 33, then 66.7 giving 67, then 100.
                Me.TPP.SetProgressBar(strProgress, Convert.ToInt32(CDbl((i + 1) * 100) / CDbl(nCount)))
            Next

            Select Case typeFormat
                Case CImportExport.FormatTypes.XML
                    ' WriteSchema stores the table schema together with the rows, so the column
                    ' types are kept in the file.
                    dsXML.WriteXml(strFullName, Data.XmlWriteMode.WriteSchema)
                Case Else
                    swFile.Close()
                    swFile = Nothing
            End Select

            Me.TPP.SetProgressBar(strProgress, 100)

            Return True
        Finally
            ' Finally also runs after Return True, so the cursor and the progress bar are always
            ' reset.
            SetWaitCursor(False)
            Me.TPP.SetProgressBar(Nothing, 0)
        End Try
    End Function

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' Only the folder is checked here; Export creates or replaces the file itself.
        If IO.Directory.Exists(IO.Path.GetDirectoryName(txtFile.Text)) Then
            If Export() Then
                MessageBox.Show("The export file was created at: " & txtFile.Text, Me.TPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The preferences are saved only after a successful export, and SetupForm reads
                ' them back the next time the form opens.
                GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.PlayerExportFormat) = cboFormat.Value
                GARMEREX.TPP.Infrastructure.TPPGlobalPreferences.PreferenceGlobal(GARMEREX.TPP.Infrastructure.TPPGlobalStringPreferences.PlayerExportFile) = txtFile.Text
                Me.Close()
            Else
                MessageBox.Show("The export file could not be created.", Me.TPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            MessageBox.Show("The directory of the filename you provided does not exist.  Please select a new path and try again.", Me.TPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub frmPlayerExport_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Re-enables the menu that SetupForm disabled, whether the form closes after a successful
        ' export or is closed by the user.
        Me.TPP.Host.SetupPlayerTeamFlightMenu(True, True, True, True)
    End Sub

End Class
