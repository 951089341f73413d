''' <summary>
''' Export, file import or server import dialog, chosen by the mode passed to the constructor.
''' </summary>
Public Class frmImportExport

    Public Sub New(ByVal objEngine As CReportEngine, ByVal nAssoc As Integer, ByVal nClub As Integer, ByVal szPassword As String, ByVal nMode As ImportExportModes, Optional ByVal nConnectMethod As Infrastructure.Internet.GARMEREXConnectionMethod = Internet.GARMEREXConnectionMethod.LAN, Optional ByVal szDUN As String = Nothing)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Set up form controls
        Call SetupForm(objEngine, nAssoc, nClub, szPassword, nMode, nConnectMethod, szDUN)
    End Sub

    ''' <summary>
    ''' Association, club and password default to 0, 0 and Nothing. This suits export and file
    ''' import, which never use them.
    ''' </summary>
    Public Sub New(ByVal objEngine As CReportEngine, ByVal nMode As ImportExportModes, Optional ByVal nConnectMethod As Infrastructure.Internet.GARMEREXConnectionMethod = Internet.GARMEREXConnectionMethod.LAN, Optional ByVal szDUN As String = Nothing)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        'Set up form controls
        Call SetupForm(objEngine, 0, 0, Nothing, nMode, nConnectMethod, szDUN)
    End Sub

#Region " Private Declares "
    ''' <summary>
    ''' The key constants below name the grid columns. Reading a selected item by key depends on
    ''' them matching SetupGridColumns.
    ''' </summary>
    Private m_objEngine As CReportEngine
    Private WithEvents m_objImportExport As New CImportExport
    Private m_nMode As ImportExportModes
    Private m_bLoadedOK As Boolean
    Private m_objConnect As Infrastructure.Internet.CInternetConnection
    Private m_nClub As Integer
    Private m_nAssoc As Integer
    Private m_szPassword As String
    Private Const mc_szKeyRG As String = "RG"
    Private Const mc_szKeyRGID As String = "RGID"
    Private Const mc_szKeyR As String = "R"
    Private Const mc_szKeyRID As String = "RID"
    ''' <summary>
    ''' Also the column name read from the server's Report table for each row's file.
    ''' </summary>
    Private Const mc_szKeyFile As String = "File"
#End Region

#Region " Public Functions "
    Public ReadOnly Property LoadedOK() As Boolean
        Get
            Return m_bLoadedOK
        End Get
    End Property
#End Region

#Region " Private Methods "
    ' Purpose : Set up the form based on the mode (export or import)
    Private Sub SetupForm(ByVal objEngine As CReportEngine, ByVal nAssoc As Integer, ByVal nClub As Integer, ByVal szPassword As String, ByVal nMode As ImportExportModes, Optional ByVal nConnectMethod As Infrastructure.Internet.GARMEREXConnectionMethod = Internet.GARMEREXConnectionMethod.LAN, Optional ByVal szDUN As String = Nothing)
        Try
            m_objEngine = objEngine
            m_nMode = nMode
            ' LoadedOK starts True. Only the server import path can set it False.
            m_bLoadedOK = True
            m_nClub = nClub
            m_nAssoc = nAssoc
            m_szPassword = szPassword
            ' The default file is a fixed ZIP name in the folder of the report database. It is
            ' used for both export and import.
            Me.txtFile.Text = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(m_objEngine.ReportDatabase), "GARMEREX_Report_Export.ZIP")

            Select Case m_nMode
                Case ImportExportModes.Export
                    ' Populate the export columns
                    Call ExportPopulateReports()
                    Me.lblFile.Text = "Export Filename:"
                    Me.Text = "Export Reports"
                    Me.pnlUnique.Visible = False
                Case ImportExportModes.Import, ImportExportModes.ImportFromWeb
                    Me.lblFile.Text = "Import Filename:"
                    If m_nMode = ImportExportModes.Import Then
                        Me.Text = "Import Reports"
                    Else
                        Me.pnlFile.Visible = False
                        Me.Text = "Import Reports from GARMEREX Server"
                    End If
                    ' The file panel is shown only for file import. A server import has no local
                    ' file.
                    Me.pnlFile.Visible = (m_nMode = ImportExportModes.Import)
                    ' If we are importing from the Internet, do it,
                    ' otherwise...assume file
                    If m_nMode = ImportExportModes.ImportFromWeb Then
                        ' First, connect to the Internet
                        m_objConnect = New Infrastructure.Internet.CInternetConnection(nConnectMethod, szDUN)
                        ' LoadedOK goes False if the connection check fails. The server is only
                        ' queried after a successful check.
                        m_bLoadedOK = m_objConnect.CheckConnection
                        If m_bLoadedOK Then
                            m_bLoadedOK = ImportWebPopulateReports()
                        End If
                    Else
                        ' Populate the import columns
                        Call ImportPopulateReports()
                    End If
                    Me.pnlUnique.Visible = True
            End Select
        Catch ex As System.Exception
            ' Any setup failure reaches the caller wrapped in a ReportEngineException.
            Throw New ReportEngineException(ex)
        End Try
    End Sub

    ' Purpose : Build an Add Object Array to add an item to the export selection control
    Private Function BuildAddObjectArray(ByVal szReportGroupName As String, ByVal nReportGroupID As Integer, ByVal szReportName As String, ByVal nReportID As Integer) As Object()
        ' Slot order must match the column order built in SetupGridColumns: group name, group ID,
        ' report name, report ID, file. Rows from the database or a ZIP file carry IDs and leave
        ' the file slot empty.
        Dim oReturn(4) As Object

        oReturn(0) = szReportGroupName
        oReturn(1) = nReportGroupID
        oReturn(2) = szReportName
        oReturn(3) = nReportID
        oReturn(4) = Nothing

        Return oReturn
    End Function
    ' Purpose : Build an Add Object Array to add an item to the export selection control
    Private Function BuildAddObjectArray(ByVal szReportGroupName As String, ByVal szReportName As String, ByVal szFile As String) As Object()
        ' Web rows have no local IDs, so both ID slots are 0 and the server file name goes in the
        ' last slot. The import uses GetSelectedFiles for these rows, not the IDs.
        Dim oReturn(4) As Object

        oReturn(0) = szReportGroupName
        oReturn(1) = 0
        oReturn(2) = szReportName
        oReturn(3) = 0
        oReturn(4) = szFile

        Return oReturn
    End Function

    ' Purpose : Populate the import control grid from available report groups on web server
    Private Function ImportWebPopulateReports() As Boolean
        Dim oGrid As Infrastructure.Controls.Grid.GARMEREXSelection
        Dim objWeb As Infrastructure.Internet.CGHINWeb
        Dim szURL As String
        Dim szHTML As String
        Dim dsRet As DataSet
        Dim md As DataTable
        Dim ms As System.IO.MemoryStream
        Dim swEx As System.IO.StreamWriter
        Dim dr As DataRow
        Dim objReportGroup As CReportGroup
        Dim szReportName As String
        Try
            oGrid = Me.gsReport
            ' Redraw is off while columns and rows are rebuilt and is restored after sorting.
            oGrid.Redraw = False
            ' Setup the grid columns
            SetupGridColumns()
            ' Clear any static available items
            oGrid.Available.Clear()

            ' Attempt to get the report list from the web server
            ' First, add the requisite GetList function to the end of the update path.
            szURL = m_objEngine.UpdatePath
            ' Nothing is inserted between the update path and the page name, so UpdatePath must
            ' already end with a separator.
            szURL = String.Format("{0}{1}", szURL, "getlist.asp")
            ' Next, build the GARMEREX Web object.
            objWeb = New Infrastructure.Internet.CGHINWeb
            objWeb.URL = szURL
            With objWeb.QueryString
                ' Association and club go to the server as query values. The constructor without
                ' them sends 0 for both.
                .Add("Assoc", m_nAssoc.ToString)
                .Add("Club", m_nClub.ToString)
            End With
            ' Finally, get the web page data...
            szHTML = objWeb.GetPageAPI(True, 60000)
            ' If we got some stuff...then
            If (Not szHTML Is Nothing) AndAlso szHTML.Length > 0 Then
                ' Create a dataset into which we will throw the XML data...
                dsRet = New DataSet
                Try
                    ' Open with no file...
                    ms = New System.IO.MemoryStream
                    swEx = New System.IO.StreamWriter(ms)
                    ' ...dump the HTML data into the stream...
                    swEx.Write(szHTML)
                    ' The writer must be flushed before the stream is rewound, or buffered text
                    ' never reaches the memory stream and the reader sees a short or empty
                    ' document.
                    swEx.Flush()
                    ' ...reset the memory stream pointer...
                    ms.Position = 0
                    ' ...and finally read the xml data into the dataset.
                    Dim xrsSettings As New System.Xml.XmlReaderSettings
                    ' DTDs are ignored and no resolver is set, so reading the server's XML never
                    ' fetches external entities or files.
                    xrsSettings.DtdProcessing = System.Xml.DtdProcessing.Ignore
                    xrsSettings.XmlResolver = Nothing
                    dsRet.ReadXml(System.Xml.XmlReader.Create(ms, xrsSettings))
                Catch exXML As Exception
                    MessageBox.Show("The reports list from the GARMEREX Server could not be read.  Please try again.", m_objEngine.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' Returning False here becomes LoadedOK = False through SetupForm, so the
                    ' caller can drop the form.
                    Return False
                End Try
                md = dsRet.Tables("Report")
                If Not md Is Nothing Then
                For Each dr In md.Rows
                    ' Rows whose group ID is not known to the engine are skipped silently.
                    objReportGroup = m_objEngine.ReportGroups.Find(Convert.ToInt32(dr.Item("GroupID")))
                    If Not objReportGroup Is Nothing Then
                        szReportName = dr.Item("Name").ToString
                        ' If the report does not exist in the engine already...
                        If objReportGroup.Reports.Find(szReportName) Is Nothing Then
                            oGrid.Available.Add(BuildAddObjectArray(objReportGroup.FullName, szReportName, dr.Item(mc_szKeyFile).ToString))
                        End If
                    End If
                Next
                End If
                oGrid.Available.AutoResize()
                ' Destroy the dataset, too
                If Not dsRet Is Nothing Then
                    dsRet.Dispose()
                End If
                dsRet = Nothing
                ' Set the grid Sort Order by report groupname/name 
                oGrid.Columns.Sort(Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, mc_szKeyR)
                oGrid.Columns.Sort(Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, mc_szKeyRG)
                oGrid.Redraw = True
                Return True
            Else
                Return False
            End If
        Catch ex As System.Exception
            ' Redraw is switched back on before rethrowing so the grid is not left frozen.
            gsReport.Redraw = True
            Throw New ReportEngineException(ex)
        End Try
    End Function
    ' Purpose : Populate the import control grid from available report groups
    Private Function ImportPopulateReports() As Boolean
        Dim oGrid As Infrastructure.Controls.Grid.GARMEREXSelection
        Dim dsRet As DataSet
        Dim objReportGroup As CReportGroup
        Dim drData As DataRow
        Dim mdMyData As DataTable
        Dim ex As System.Exception
        Try
            oGrid = Me.gsReport
            oGrid.Redraw = False
            ' Setup the grid columns
            Call SetupGridColumns()
            ' Clear any static available items
            oGrid.Available.Clear()

            ' Get the dataset from the ZIP file
            dsRet = m_objImportExport.ZipToDataset(Me.txtFile.Text)
            ' Check integrity
            If m_objImportExport.CheckDatasetIntegrity(dsRet) Then
                mdMyData = dsRet.Tables("Report")
                For Each drData In mdMyData.Rows
                    ' Add the column to the available
                    objReportGroup = m_objEngine.ReportGroups.Find(Convert.ToInt32(drData.Item("GroupID")))
                    If Not objReportGroup Is Nothing Then
                        ' Unlike the server list, the file list does not check for reports that
                        ' already exist. Name handling is left to the import and the unique-name
                        ' option.
                        oGrid.Available.Add(BuildAddObjectArray(objReportGroup.FullName, objReportGroup.ID, drData.Item("Name").ToString, Convert.ToInt32(drData.Item("ReportID"))))
                    End If
                Next
            End If
            oGrid.Available.AutoResize()
            ' Destroy the dataset, too
            If Not dsRet Is Nothing Then
                dsRet.Dispose()
            End If
            dsRet = Nothing
            ' Set the grid Sort Order by report groupname/name 
            oGrid.Columns.Sort(Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, mc_szKeyR)
            oGrid.Columns.Sort(Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, mc_szKeyRG)
            oGrid.Redraw = True
            ' Clean up
            oGrid = Nothing
        Catch ex
            gsReport.Redraw = True
            Throw New ReportEngineException(ex)
        End Try
    End Function
    ' Purpose : Populate the export control grid
    Private Sub ExportPopulateReports()
        Dim oGrid As Infrastructure.Controls.Grid.GARMEREXSelection
        Dim objItem As Infrastructure.Controls.Grid.SelectionItem
        Dim bTracking As Boolean
        Dim objReport As CReport
        Dim objReportGroup As CReportGroup
        Dim itmsAvailable As Infrastructure.Controls.Grid.SelectionItems
        Dim ex As System.Exception
        Try
            oGrid = Me.gsReport
            oGrid.Redraw = False
            ' Setup the grid columns
            Call SetupGridColumns()
            ' Check for tracking fields
            bTracking = m_objEngine.TrackingFieldsExist

            ' First, add those favorites which belong to us to the available selection
            itmsAvailable = oGrid.Available
            For Each objReportGroup In m_objEngine.ReportGroups
                For Each objReport In objReportGroup.Reports
                    ' Only ADD normal reports to the list
                    If Not objReport.Static Then
                        ' If we are tracking, then default report
                        ' selections are hidden, so don't show it.
                        If (bTracking AndAlso (Not objReport.FromTemplate)) OrElse ((Not bTracking) AndAlso (Not objReport.ReadOnly)) Then
                            ' Add it to the Available part of the selection list
                            objItem = itmsAvailable.Add(BuildAddObjectArray(objReportGroup.FullName, objReportGroup.ID, objReport.Name, objReport.ID))
                        End If

                    End If
                Next
            Next

            itmsAvailable.AutoResize()
            ' Clean up
            itmsAvailable = Nothing
            ' Set the grid Sort Order by report groupname/name 
            oGrid.Columns.Sort(Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, mc_szKeyR)
            oGrid.Columns.Sort(Infrastructure.Controls.Grid.GARMEREXSelectionSortFlags.Ascending, mc_szKeyRG)
            oGrid.Redraw = True
            oGrid = Nothing
        Catch ex
            Throw New ReportEngineException(ex)
        End Try
    End Sub

    ' Purpose : Get the list of IDS that were selected by the user
    Private Function GetSelectedIDs() As ArrayList
        Dim alReturn As New ArrayList
        Dim objSelectItem As Infrastructure.Controls.Grid.SelectionItem

        For Each objSelectItem In Me.gsReport.Selected
            ' The report ID is read by column key. For server rows this is 0.
            alReturn.Add(Convert.ToInt32(objSelectItem(mc_szKeyRID)))
        Next

        Return alReturn
    End Function
    ' Purpose : Get the list of paths that were selected by the user
    Private Function GetSelectedFiles() As ArrayList
        Dim alReturn As New ArrayList
        Dim objSelectItem As Infrastructure.Controls.Grid.SelectionItem

        For Each objSelectItem In Me.gsReport.Selected
            alReturn.Add(Convert.ToString(objSelectItem(mc_szKeyFile)))
        Next

        Return alReturn
    End Function
    ' Purpose : Handle change events from gsReport
    Private Sub gsReport_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles gsReport.Change
        ' OK is available only while at least one report is selected.
        Me.cmdOK.Enabled = (Me.gsReport.Selected.Count > 0)
    End Sub

    ' Purpose : Handle File selection events
    Private Sub cmdFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFile.Click
        Dim frm As FileDialog
        If m_nMode = ImportExportModes.Export Then
            frm = Me.dlgSave
        Else
            frm = Me.dlgOpen
        End If
        With frm
            .AddExtension = True
            .CheckPathExists = True
            .CheckFileExists = False
            .DefaultExt = "ZIP"
            .FileName = Me.txtFile.Text
            .Filter = "ZIP Files (*.ZIP)|*.ZIP|All Files (*.*)|*.*"
            .FilterIndex = 1
            .InitialDirectory = System.IO.Path.GetDirectoryName(Me.txtFile.Text)
            If m_nMode = ImportExportModes.Export Then
                ' The save dialog does not prompt to overwrite because cmdOK_Click asks before
                ' exporting.
                Me.dlgSave.OverwritePrompt = False
                .Title = "Select Export File"
            Else
                .Title = "Select Import File"
            End If
            If .ShowDialog = DialogResult.OK Then
                Me.txtFile.Text = .FileName
                ' If Import, repopulate import control
                If m_nMode = ImportExportModes.Import Then
                    ' Choosing a new import file rebuilds the columns and the available list from
                    ' that file.
                    Call ImportPopulateReports()
                End If
            End If
        End With
    End Sub

    ' Purpose : On OK, export or import the files.
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim bOK As Boolean
        Dim objFolder As CFavoriteItemFolder

        Select Case m_nMode
            Case ImportExportModes.Export
                ' First, do we have anything to export from?
                If (Me.gsReport.Selected.Count > 0) AndAlso _
                   (Not Me.txtFile.Text Is Nothing) AndAlso _
                   (Me.txtFile.Text.Length > 0) Then

                    ' Check if file exists
                    bOK = (Not System.IO.File.Exists(Me.txtFile.Text))
                    If Not bOK Then
                        bOK = (MessageBox.Show("Would you like to overwrite the existing file?", m_objEngine.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
                    End If
                    If bOK Then
                        ' Yes...
                        Me.EnablePanels(False)
                        ' ...then export!
                        m_objImportExport.ExportToFile(Me.txtFile.Text, m_objEngine.ReportDatabaseConnectionString, m_objEngine.ReportGroups, Me.GetSelectedIDs)
                        Me.EnablePanels(True)
                        MessageBox.Show("The selected reports have been exported to: " & Me.txtFile.Text, m_objEngine.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.DialogResult = DialogResult.OK
                    End If
                End If
            Case ImportExportModes.Import
                ' First, do we have anything to import from?
                If (Me.gsReport.Selected.Count > 0) AndAlso _
                   (Not Me.txtFile.Text Is Nothing) AndAlso _
                   (Me.txtFile.Text.Length > 0) Then
                    ' Check if should be favorite
                    objFolder = Nothing
                    bOK = Me.GetFavoritesFolder(objFolder)
                    If bOK Then
                        Me.EnablePanels(False)
                        ' Try to import
                        If m_objImportExport.ImportFromFile(Me.txtFile.Text, m_objEngine.ReportDatabaseConnectionString, m_objEngine.ReportGroups, Me.GetSelectedIDs, (Not Me.chkImportName.Checked), objFolder) Then
                            Me.DialogResult = DialogResult.OK
                        End If
                        Me.EnablePanels(True)
                    End If
                End If
            Case ImportExportModes.ImportFromWeb
                ' First, do we have anything to import from?
                If (Me.gsReport.Selected.Count > 0) Then
                    ' Check if should be favorite
                    objFolder = Nothing
                    bOK = Me.GetFavoritesFolder(objFolder)
                    If bOK Then
                        Me.EnablePanels(False)
                        ' Try to import
                        If m_objImportExport.ImportFromWeb(m_objEngine.UpdatePath, m_nAssoc, m_nClub, m_szPassword, m_objEngine.ReportDatabaseConnectionString, m_objEngine.ReportGroups, Me.GetSelectedFiles, (Not Me.chkImportName.Checked), objFolder) Then
                            Me.DialogResult = DialogResult.OK
                        End If
                        Me.EnablePanels(True)
                    End If
                End If
        End Select
    End Sub

    ' Purpose : Enable various panels
    Private Sub EnablePanels(ByVal bEnable As Boolean)
        Me.pnlUnique.Enabled = bEnable
        Me.pnlButtons.Enabled = bEnable
        Me.pnlFile.Enabled = bEnable
        Me.pnlTop.Enabled = bEnable
    End Sub

    ' Purpose : Center message of progress from IMPORT to the user.
    Private Sub m_objImportExport_Progress(ByVal sender As Object, ByVal e As CImportExport.ImportExportEventArgs) Handles m_objImportExport.Progress
        ' No report object is passed, so the engine's run-report event carries only the percentage
        ' and message.
        Dim objReport As CReport = Nothing
        ' Set the message
        m_objEngine.RaiseRunReport(objReport, e.Percentage, e.Message)
    End Sub

    Private Sub frmImportExport_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Clean up those pesky outside resources
        If Not m_objConnect Is Nothing Then
            m_objConnect.Dispose()
        End If
        m_objConnect = Nothing
    End Sub

    ' Purpose : Get the favorites folder to insert into; return TRUE if selected
    Private Function GetFavoritesFolder(ByRef objFavFolder As CFavoriteItemFolder) As Boolean
        Dim frm As frmFavoritesSelectFolder
        Dim bOK As Boolean
        ' The ByRef folder is cleared first, so the caller gets Nothing when favourites are
        ' unchecked or the dialog is cancelled.
        objFavFolder = Nothing
        If Me.chkFavorites.Checked Then
            ' Get the favorite's folder location...default is "Favorites"
            frm = New frmFavoritesSelectFolder(m_objEngine, Nothing, Nothing)
            bOK = (Utilities.Forms.SetupModalDialog(frm, False, Me) = DialogResult.OK)
            ' Pending window messages are processed before the chosen folder is read and the
            ' dialog is disposed.
            Application.DoEvents()
            ' ...if OK, set it's spot to insert at
            If bOK Then
                ' The folder is read before Close and Dispose below.
                objFavFolder = frm.FavoriteFolder
            End If
            frm.Close()
            frm.Dispose()
            Return bOK
            ' ...if not checked, then default directory will be favorites
        Else
            ' With favourites unchecked the import goes ahead with no folder.
            Return True
        End If
    End Function

#End Region

#Region " Grid Functions "

    ' Purpose Setup the grid columns
    Private Sub SetupGridColumns()
        Dim objColumn As Infrastructure.Controls.Grid.SelectionColumn
        Dim cols As Infrastructure.Controls.Grid.SelectionColumns
        cols = Me.gsReport.Columns
        ' All existing columns are removed so repeated populating does not stack duplicate
        ' columns. After this loop the Count check below is always true.
        Do While cols.Count <> 0
            cols.Remove(0)
        Loop
        If cols.Count = 0 Then
            objColumn = cols.Add(mc_szKeyRG, GetType(String), "Report Group")
            ' Only the group and report name columns are visible. The IDs and file stay hidden but
            ' are still read from the selection.
            objColumn.Width = 150
            objColumn = cols.Add(mc_szKeyRGID, GetType(Integer), "Report Group ID")
            objColumn.Visible = False
            objColumn = cols.Add(mc_szKeyR, GetType(String), "Report")
            objColumn = cols.Add(mc_szKeyRID, GetType(Integer), "Report ID")
            objColumn.Visible = False
            objColumn = cols.Add(mc_szKeyFile, GetType(String), mc_szKeyFile)
            objColumn.Visible = False
        End If
        cols = Nothing
    End Sub

#End Region

End Class
