' Lets the user pick round robin distribution setups in a selection grid and either export them to
' a zip file holding one XML document, or import them from such a file into the shared setups
' collection. SetupForm stores the setups collection and the mode, fills the grid from the
' collection (export) or from the default zip file (import), and cmdOK_Click then runs Export or
' Import on the IDs picked in the grid. Export writes nested Setup and Values elements to an
' in-memory XML stream and zips it. Import reads that entry back through ZipToDataset into a
' DataSet, checks its shape and adds each chosen setup, renaming it when its name is already
' taken.
Option Strict On
Option Explicit On 
Imports GARMEREX.Infrastructure.Utilities.IO
Imports GARMEREX.Infrastructure.Controls.Grid
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.TPP.Infrastructure.TPPGenericFunctions
Imports GARMEREX.TPP.Infrastructure.TPPGridFunctions
Imports C1.C1Zip
Imports System.Xml

Public Class frmPairingRRDistributionImportExport

    Public Sub New(ByVal objRRSetups As CRoundRobinSetups, ByVal nMode As ImportExportModes)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objRRSetups, nMode)
    End Sub

    ''' <summary>
    ''' Column positions in the selection grid. They index the row arrays built by both populate
    ''' methods and must match the order in which SetupGridColumns adds columns.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        Name = 0
        Size
        ID
    End Enum

#Region " Form Member Variables "

#End Region

#Region " Form Member Properties "

#End Region

#Region " Form Member Functions "

#Region " Query Functions "

#End Region

#Region " Support Functions "
    ''' <summary>
    ''' Appends " (n)" with n counting up from 2 until no setup in the collection has the name. For
    ''' example, "Swiss" yields "Swiss (2)" if "Swiss" exists, and "Swiss (3)" if that exists too. A
    ''' free name is returned unchanged.
    ''' </summary>
    Private Function GetUniqueName(ByVal szNameStart As String) As String
        Dim szResult As String = szNameStart
        Dim nCount As Integer = 2

        Do While m_objRRSetups.Find(szResult) IsNot Nothing
            szResult = String.Format("{0} ({1})", szNameStart, nCount)
            nCount += 1
        Loop
        GetUniqueName = szResult
    End Function

#End Region

#Region " Process Functions "
    ''' <summary>
    ''' Shared setups collection that the grid is filled from, that Export reads from and that
    ''' Import adds to.
    ''' </summary>
    Private m_objRRSetups As CRoundRobinSetups
    Private m_nMode As ImportExportModes
    ''' <summary>
    ''' Default file name, combined with the database path in SetupForm to give the initial contents
    ''' of txtFile.
    ''' </summary>
    Private Const mc_szExportZIPFilename As String = "GARMEREX_RRDist_Export.zip"
    ''' <summary>
    ''' Entry name inside the zip. Export writes under it, and ZipToDataset looks up exactly this
    ''' name.
    ''' </summary>
    Private Const mc_szExportXMLFilename As String = "GARMEREX_RRDist_Export.XML"
    ''' <summary>
    ''' DataSet loaded from the chosen zip by ImportPopulateReports and later read by Import, so
    ''' Import depends on the grid having been filled from the same file.
    ''' </summary>
    Private m_dsImport As DataSet

#End Region

#Region " Constants "
    ''' <summary>
    ''' Element and attribute names of the exchange XML. Export writes them and
    ''' CheckDatasetIntegrity requires them as table and column names.
    ''' </summary>
    Private Const mc_szXMLHeader As String = "RR"
    Private Const mc_szXMLTableSetup As String = "Setup"
    Private Const mc_szXMLTableValues As String = "Values"
    Private Const mc_szXMLFieldName As String = "Name"
    ''' <summary>
    ''' Export never writes this attribute. When ReadXml infers a schema from Values nested inside
    ''' Setup, it adds a Setup_Id key column to both tables, and column lookup by name matches it
    ''' regardless of case.
    ''' </summary>
    Private Const mc_szXMLFieldID As String = "Setup_ID"
    Private Const mc_szXMLFieldSize As String = "Size"
    Private Const mc_szXMLFieldRound As String = "Round"
    Private Const mc_szXMLFieldPosition As String = "Pos"
    Private Const mc_szXMLFieldSeed As String = "Seed"

#End Region
#Region "Process"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Begins the import process by inserting the rows into the database.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub Import()
        Dim tblSetup As DataTable
        Dim tblValues As DataTable
        Dim nSetupID As Integer
        Dim objRow As DataRow
        Dim szName As String
        Dim objSetup As CRoundRobinSetup
        Dim bResult As Boolean
        Dim objPairingNameDialog As frmPairingRRDistributionImportExportName
        Dim objValuesRows() As DataRow
        Dim objNewSetup As CRoundRobinSetup
        Dim objSetupValues As CRoundRobinSetupValues
        Dim objValueRow As DataRow
        Dim arnIDs() As Integer
        Dim nTotalIDs As Integer
        Dim nIDCount As Integer

        Try
            SetWaitCursor(True)
            ' Sets Setup_ID as the primary key so Rows.Find can look up a row by the ID held in
            ' the grid. Without a key, Find throws.
            tblSetup = m_dsImport.Tables(mc_szXMLTableSetup)
            With tblSetup
                Dim objPrimary(0) As DataColumn

                objPrimary(0) = .Columns(mc_szXMLFieldID)
                .PrimaryKey = objPrimary
            End With
            tblValues = m_dsImport.Tables(mc_szXMLTableValues)
            arnIDs = GetSelectedIDs()
            nTotalIDs = arnIDs.Length
            SetProgressBar("Importing...", 0)
            ' Each selected ID is looked up in the imported Setup table. IDs with no matching row
            ' still advance the progress count.
            For Each nSetupID In arnIDs
                objRow = tblSetup.Rows.Find(nSetupID)
                If objRow IsNot Nothing Then
                    szName = objRow.Item(mc_szXMLFieldName).ToString()
                    ' If the checkbox is clear, a name clash opens a dialog that suggests a unique
                    ' name. Cancelling sets the name to Nothing, which skips the setup. If the
                    ' checkbox is set, the name is made unique silently, and the checkbox value is
                    ' also passed on to Add.
                    If Not chkImportName.Checked Then
                        objSetup = m_objRRSetups.Find(objRow.Item(mc_szXMLFieldName).ToString())
                        If objSetup IsNot Nothing Then
                            szName = GetUniqueName(szName)
                            objPairingNameDialog = New frmPairingRRDistributionImportExportName(m_objRRSetups, szName)
                            bResult = Forms.SetupModalDialog(objPairingNameDialog, False, Nothing) = DialogResult.OK
                            Application.DoEvents()
                            If bResult Then
                                szName = objPairingNameDialog.ReportName
                            Else
                                szName = Nothing
                            End If
                            objPairingNameDialog.Close()
                            objPairingNameDialog.Dispose()
                        End If
                    Else
                        szName = GetUniqueName(szName)
                    End If
                    If Not StringEmpty(szName) Then
                        objNewSetup = m_objRRSetups.Add(szName, CType(objRow.Item(mc_szXMLFieldSize), Integer), chkImportName.Checked)
                        ' Picks the Values rows that share the setup's key, which is how the
                        ' nested XML elements are matched back to their parent.
                        objValuesRows = tblValues.Select(String.Format("{0} = {1}", mc_szXMLFieldID, objRow.Item(mc_szXMLFieldID)))
                        With objNewSetup.Values
                            For Each objValueRow In objValuesRows
                                With objValueRow
                                    objNewSetup.Values.Add(CType(.Item(mc_szXMLFieldRound), Integer), _
                                                           CType(.Item(mc_szXMLFieldPosition), Integer), _
                                                           CType(.Item(mc_szXMLFieldSeed), Integer))
                                End With
                            Next
                        End With
                        ' Saves the new setup after all of its values have been added.
                        objNewSetup.Update(False)
                    End If
                End If
                nIDCount += 1
                ' Percent done, rounded to an integer. With 3 IDs the bar shows 33, then 67, then
                ' 100. cmdOK_Click only calls Import when something is selected, so the count is
                ' never zero inside the loop.
                SetProgressBar("Importing...", CType(nIDCount / nTotalIDs * 100, Integer))
            Next
            SetProgressBar("Importing...", 100)
        Finally
            ' Restores the cursor and clears the progress bar even if an add or update throws.
            SetWaitCursor(False)
            SetProgressBar(Nothing, 0)
        End Try

    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Begins the export process by pulling the selected rows from the database and
    ''' writing them out to an XML file.  The XML file is then compressed to a zip file.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub Export()
        Dim arnIDs() As Integer
        Dim msData As System.IO.MemoryStream
        Dim xmw As XmlTextWriter
        Dim zip As C1ZipFile
        Dim nSetupID As Integer
        Dim objSetup As CRoundRobinSetup
        Dim objSetupValues As CRoundRobinSetupValues
        Dim objSetupValue As CRoundRobinSetupValue

        Try
            SetWaitCursor(True)

            arnIDs = GetSelectedIDs()

            msData = New System.IO.MemoryStream
            ' The root element is opened before the loop and closed after it, so every setup
            ' becomes a Setup child of a single RR element.
            xmw = New System.Xml.XmlTextWriter(msData, System.Text.Encoding.ASCII)
            xmw.WriteStartElement(mc_szXMLHeader)
            xmw.Formatting = Formatting.Indented

            For Each nSetupID In arnIDs
                ' Each setup is written as a Setup element with Name and Size attributes, and each
                ' of its values as a child Values element with Round, Pos and Seed attributes. IDs
                ' that are no longer found are skipped.
                objSetup = m_objRRSetups.Find(nSetupID)
                If objSetup IsNot Nothing Then
                    xmw.WriteStartElement(mc_szXMLTableSetup)
                    xmw.WriteAttributeString(mc_szXMLFieldName, objSetup.Name)
                    xmw.WriteAttributeString(mc_szXMLFieldSize, objSetup.Size.ToString)
                    With objSetup
                        objSetupValues = .Values()
                        For Each objSetupValue In objSetupValues
                            xmw.WriteStartElement(mc_szXMLTableValues)
                            xmw.WriteAttributeString(mc_szXMLFieldRound, objSetupValue.Round.ToString)
                            xmw.WriteAttributeString(mc_szXMLFieldPosition, objSetupValue.Position.ToString)
                            xmw.WriteAttributeString(mc_szXMLFieldSeed, objSetupValue.Seed.ToString)
                            xmw.WriteEndElement()
                        Next
                    End With
                    xmw.WriteEndElement()

                End If
            Next
            xmw.WriteEndElement()
            ' Flush pushes the buffered XML into the memory stream. Position is then reset to 0 so
            ' the zip entry is read from the start of the document.
            xmw.Flush()

            'zip all these files into one
            zip = New C1ZipFile
            ' Creates the zip at the path in txtFile. cmdOK_Click has already asked before
            ' overwriting an existing file.
            zip.Create(txtFile.Text)
            msData.Position = 0
            zip.Entries.Add(msData, mc_szExportXMLFilename)

            zip.Close()
            zip = Nothing
            msData.Close()
            msData = Nothing
        Finally
            SetWaitCursor(False)
            SetProgressBar(Nothing, 0)
        End Try

    End Sub
#End Region
#Region "Import Functions"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Updates the available grid list with the rows from the export file.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Function ImportPopulateReports() As Boolean
        Dim objRow As DataRow
        Dim objReports As DataTable
        Dim obj() As Object

        Try
            ' Redraw is turned off while the grid is rebuilt, and the Finally block turns it back
            ' on even if loading fails.
            gsReport.Redraw = False
            SetupGridColumns()
            With gsReport
                .Available.Clear()
                ' Reloads the DataSet from the file named in txtFile each time. If the file is
                ' missing or unreadable, the DataSet is empty, the integrity check fails and the
                ' grid is left empty.
                m_dsImport = ZipToDataset(txtFile.Text)
                If CheckDatasetIntegrity(m_dsImport) Then
                    objReports = m_dsImport.Tables(mc_szXMLTableSetup)
                    For Each objRow In objReports.Rows
                        With .Available
                            ' One grid row per Setup row. The hidden third cell keeps the key that
                            ' GetSelectedIDs later returns to Import.
                            ReDim obj(2)
                            obj(CInt(GARMEREXGridColumns.Name)) = objRow.Item(mc_szXMLFieldName).ToString()
                            obj(CInt(GARMEREXGridColumns.Size)) = CType(objRow.Item(mc_szXMLFieldSize), Integer)
                            obj(CInt(GARMEREXGridColumns.ID)) = CType(objRow.Item(mc_szXMLFieldID), Integer)
                            .Add(obj)
                        End With
                    Next
                End If
                .Available.AutoResize()
                ' Sorts by Name and then by Size, in the same way as ExportPopulateReports.
                .Columns.Sort(GARMEREXSelectionSortFlags.Ascending, CInt(GARMEREXGridColumns.Name))
                .Columns.Sort(GARMEREXSelectionSortFlags.Ascending, CInt(GARMEREXGridColumns.Size))
                .Redraw = True
            End With
        Finally
            gsReport.Redraw = True
        End Try
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Sets up the export screen grid columns
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub SetupGridColumns()
        Dim objCol As SelectionColumn

        With gsReport.Columns
            ' Removes every existing column so the grid can be rebuilt for either mode. It is then
            ' rebuilt as Name, Size and a hidden ID column, in the order of GARMEREXGridColumns.
            While .Count <> 0
                .Remove(0)
            End While
            If .Count = 0 Then
                objCol = .Add(GetType(System.String), mc_szXMLFieldName)
                objCol.Width = 230

                objCol = .Add(GetType(System.Int32), mc_szXMLFieldSize)
                objCol.Width = 60

                objCol = .Add(GetType(System.Int32))
                objCol.Visible = False
            End If
        End With
    End Sub

#End Region

#Region "Export Functions"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Updates the available grid list with the rows from the current Round Robin setups database.
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub ExportPopulateReports()
        Dim objItem As SelectionItem
        Dim objSetup As CRoundRobinSetup
        Dim obj() As Object

        With gsReport
            .Redraw = False
            SetupGridColumns()
            With .Available
                For Each objSetup In m_objRRSetups
                    With objSetup
                        ' Read-only setups are left out, so they can never be selected for export.
                        If Not .ReadOnly Then
                            ReDim obj(2)
                            obj(CInt(GARMEREXGridColumns.Name)) = .Name
                            obj(CInt(GARMEREXGridColumns.Size)) = .Size
                            ' In export mode the hidden cell holds the setup's database ID, which
                            ' Export passes to Find.
                            obj(CInt(GARMEREXGridColumns.ID)) = .RoundRobinSetupID
                            objItem = gsReport.Available.Add(obj)
                        End If
                    End With
                Next
                .AutoResize()
            End With
            .Columns.Sort(GARMEREXSelectionSortFlags.Ascending, CInt(GARMEREXGridColumns.Name))
            .Columns.Sort(GARMEREXSelectionSortFlags.Ascending, CInt(GARMEREXGridColumns.Size))
            .Redraw = True
        End With
    End Sub

#End Region

#Region " Process Functions "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Obtains the Setup_Id's for all rows selected in the grid.
    ''' </summary>
    ''' <returns>An array of ID's for the available Round Robin Distributions</returns>
    ''' -----------------------------------------------------------------------------
    Private Function GetSelectedIDs() As Integer()
        ' The array is sized to the selection count, so an empty selection gives an empty array.
        ' The values come from the hidden ID cell of each selected row.
        Dim arnIDs(gsReport.Selected.Count - 1) As Integer
        Dim nCount As Integer = 0
        Dim objItem As SelectionItem

        For Each objItem In gsReport.Selected
            arnIDs(nCount) = CType(objItem.Item(CInt(GARMEREXGridColumns.ID)), Integer)
            nCount += 1
        Next
        Return arnIDs
    End Function
#End Region
#Region "File and Dataset Manipulation/Verification Functions"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Converts the associated zip file into a dataset
    ''' </summary>
    ''' <param name="szFile">The source file</param>
    ''' <returns>A dataset containing our tables and rows</returns>
    ''' -----------------------------------------------------------------------------
    Private Function ZipToDataset(ByVal szFile As String) As DataSet
        Dim objReader As System.IO.Stream
        Dim zip As C1ZipFile
        Dim ds As DataSet
        Dim objEntry As C1ZipEntry
        Dim objMemoryStream As System.IO.MemoryStream

        ds = New DataSet
        zip = New C1ZipFile
        objMemoryStream = New System.IO.MemoryStream
        Try
            ' Without the file the DataSet stays empty. Any error while opening the zip, finding
            ' the entry or parsing is caught and ignored, so callers receive an empty or partly
            ' filled DataSet rather than an exception.
            If System.IO.File.Exists(szFile) Then
                zip.Open(szFile)
                objEntry = zip.Entries(mc_szExportXMLFilename)
                objReader = objEntry.OpenReader()
                ' The entry is copied into a memory stream so the zip can be closed in the Finally
                ' block independently of the XML parsing.
                StreamCopy(objMemoryStream, objReader)
                objReader.Close()
                objReader = Nothing
                objMemoryStream.Position = 0
                Dim objSettings As New XmlReaderSettings
                ' DTDs are refused and no resolver is set, so reading the file never loads
                ' external resources.
                objSettings.DtdProcessing = DtdProcessing.Prohibit
                objSettings.XmlResolver = Nothing
                ' InferSchema builds the Setup and Values tables, along with their linking
                ' Setup_Id columns, from the element structure Export writes.
                ds.ReadXml(XmlReader.Create(objMemoryStream, objSettings), XmlReadMode.InferSchema)
            End If
        Catch ex As Exception
        Finally
            zip.Close()
            zip = Nothing
            objMemoryStream.Close()
            objMemoryStream = Nothing
        End Try
        Return ds
    End Function
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Verifies that all the desired fields are present in the dataset.
    ''' </summary>
    ''' <param name="ds">The current dataset to verify</param>
    ''' <returns>True, if the fields are present, False otherwise</returns>
    ''' -----------------------------------------------------------------------------
    Private Function CheckDatasetIntegrity(ByVal ds As DataSet) As Boolean
        Dim tblSetup As DataTable
        Dim tblValues As DataTable

        ' Requires both tables with every column that ImportPopulateReports and Import read. A
        ' file missing any one of them is rejected as a whole.
        If ds.Tables.Contains(mc_szXMLTableSetup) AndAlso ds.Tables.Contains(mc_szXMLTableValues) Then
            tblSetup = ds.Tables(mc_szXMLTableSetup)
            tblValues = ds.Tables(mc_szXMLTableValues)
            If tblSetup.Columns.Contains(mc_szXMLFieldName) AndAlso _
               tblSetup.Columns.Contains(mc_szXMLFieldID) AndAlso _
               tblSetup.Columns.Contains(mc_szXMLFieldSize) AndAlso _
               tblValues.Columns.Contains(mc_szXMLFieldID) AndAlso _
               tblValues.Columns.Contains(mc_szXMLFieldRound) AndAlso _
               tblValues.Columns.Contains(mc_szXMLFieldPosition) AndAlso _
               tblValues.Columns.Contains(mc_szXMLFieldSeed) Then

                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
#End Region

#End Region

    ''' <summary>
    ''' Keeps OK enabled only while at least one row is selected.
    ''' </summary>
    Private Sub gsReport_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles gsReport.Change
        cmdOK.Enabled = gsReport.Selected.Count > 0
    End Sub

    Private Sub cmdFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFile.Click
        Dim dlg As FileDialog

        ' The save dialog is used for export and the open dialog for import. The existence check
        ' and the overwrite prompt are both turned off here because cmdOK_Click asks about
        ' overwriting itself.
        If m_nMode = ImportExportModes.Export Then
            dlg = dlgSave
        Else
            dlg = dlgOpen
        End If
        With dlg
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = False
            .DefaultExt = "ZIP"
            .FileName = txtFile.Text
            .Filter = "ZIP Files (*.ZIP)|*.ZIP|All Files (*.*)|*.*"
            .FilterIndex = 1
            .InitialDirectory = System.IO.Path.GetDirectoryName(txtFile.Text)
            If m_nMode = ImportExportModes.Export Then
                dlgSave.OverwritePrompt = False
                .Title = "Select Export File"
            Else
                .Title = "Select Import File"
            End If
            If .ShowDialog = DialogResult.OK Then
                txtFile.Text = .FileName
                ' Choosing a new import file reloads the grid from it at once. In export mode only
                ' the path changes.
                If m_nMode = ImportExportModes.Import Then ImportPopulateReports()
            End If
        End With
    End Sub
    Private Sub SetupForm(ByVal objRRSetups As CRoundRobinSetups, _
                          ByVal nMode As ImportExportModes)
        m_objRRSetups = objRRSetups
        m_nMode = nMode
        ' The default path is the database folder plus the fixed export file name. Both import
        ' modes load from this path at startup.
        txtFile.Text = System.IO.Path.Combine(DatabasePath(Nothing), mc_szExportZIPFilename)

        Select Case m_nMode
            Case ImportExportModes.Export
                ExportPopulateReports()
                lblFile.Text = "Export Filename:"
                Me.Text = "Export Distributions"
                pnlUnique.Visible = False
            Case ImportExportModes.Import, ImportExportModes.ImportFromWeb
                lblFile.Text = "Import Filename:"
                If m_nMode = ImportExportModes.Import Then
                    Me.Text = "Import Distributions"
                Else
                    ' In ImportFromWeb mode the file panel is hidden, so the grid is filled only
                    ' from the default path. The assignment that follows gives the same visibility
                    ' for both import modes.
                    pnlFile.Visible = False
                    Me.Text = "Import Distributions from GARMEREX Server"
                End If
                pnlFile.Visible = m_nMode = ImportExportModes.Import
                ImportPopulateReports()
                pnlUnique.Visible = True
        End Select
        ' Sets the initial OK state from whatever the populate call left selected.
        cmdOK.Enabled = gsReport.Selected.Count > 0
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Select Case m_nMode
            Case ImportExportModes.Export
                If gsReport.Selected.Count > 0 AndAlso _
                    Not txtFile.Text Is Nothing AndAlso txtFile.Text.Length > 0 Then
                    ' Writing goes ahead if the file does not exist yet, or if the user agrees to
                    ' overwrite it.
                    Dim bOK As Boolean = Not System.IO.File.Exists(txtFile.Text)
                    If Not bOK Then
                        bOK = MessageBox.Show("Would you like to overwrite the existing file?", _
                                                "Tournament Pairing Program", _
                                                MessageBoxButtons.YesNo, _
                                                MessageBoxIcon.Question) = DialogResult.Yes
                    End If
                    If bOK Then
                        ' The panels are disabled during the work to block further input, then
                        ' re-enabled. Setting DialogResult closes the modal form.
                        EnablePanels(False)
                        Export()
                        EnablePanels(True)
                        MessageBox.Show("The selected reports have been exported to: " & txtFile.Text, _
                                        "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.DialogResult = DialogResult.OK
                    End If
                End If
            Case ImportExportModes.Import, ImportExportModes.ImportFromWeb
                If gsReport.Selected.Count > 0 AndAlso _
                    Not txtFile.Text Is Nothing AndAlso txtFile.Text.Length > 0 Then
                    EnablePanels(False)
                    Import()
                    EnablePanels(True)
                    Me.DialogResult = DialogResult.OK
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Enables or disables every input panel together, so no file, option or button can change
    ''' while an import or export is running.
    ''' </summary>
    Private Sub EnablePanels(ByVal bEnable As Boolean)
        pnlUnique.Enabled = bEnable
        pnlButtons.Enabled = bEnable
        pnlFile.Enabled = bEnable
        pnlTop.Enabled = bEnable
    End Sub

End Class
