Imports System.IO
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports GARMEREX.Infrastructure.Internet
Imports C1.C1Zip


Friend Class CImportExport

#Region " Constants "

    'Used by the Web Function(s)
    Private Const mc_szUpdatePage As String = "getfile.asp"
    Private Const mc_szUpdateFile As String = "File"
    'Used by the Web and Network Function(s)
    Public Const UpdateAssociation As String = "Assoc"
    Public Const UpdateClub As String = "Club"
    Public Const UpdatePassword As String = "Password"

#End Region

#Region " Progress Event (Begin) "

    Public Event Progress(ByVal sender As Object, ByVal e As ImportExportEventArgs)

    ''' <summary>
    ''' ImportExportEventArgs is a Structure, so each RaiseEvent hands handlers a copy. A handler
    ''' changing it does not affect the sender's objEventArgs, which is reused and updated between
    ''' events.
    ''' </summary>
    Public Structure ImportExportEventArgs
        Public Percentage As Integer
        Public Message As String

        Public Sub New(ByVal Msg As String, ByVal Pct As Integer)
            Me.Percentage = Pct
            Me.Message = Msg
        End Sub
    End Structure

#End Region

#Region " Methods - Public "

    Public Function CheckDatasetIntegrity(ByVal objDS As DataSet) As Boolean

        'Checks for the existence of data
        '--------------------------------
        Dim objDT As DataTableCollection = objDS.Tables
        ' Only these four tables are required. ReportSectionFieldConcat, ReportSort, Logos and
        ' Favorites are optional, and Import checks for each one.
        If Not (objDT.Contains("Report") AndAlso objDT.Contains("ReportSection") AndAlso objDT.Contains("ReportSectionField") AndAlso objDT.Contains("Version")) Then
            Return False
        End If
        Return True

    End Function

    Public Function ZipToDataset(ByVal szFile As String) As DataSet

        'Takes a zipped export file and converts it to a dataset.  The file can contain any number of reports.
        '----------------------------------------------------------------------------------------------

        Dim ds As New DataSet
        Dim objStream As MemoryStream
        Dim z As New C1ZipFile
        objStream = New MemoryStream()

        ' Any failure, including a missing XML entry or unreadable XML, leaves the empty dataset,
        ' and a missing file gives the same result. CheckDatasetIntegrity then rejects it.
        Try
            If System.IO.File.Exists(szFile) Then
                'Opens the Zip file
                z.Open(szFile)
                'Extract the database from the Zip file
                With z.Entries("GARMEREX_Report_Export.XML")
                    Dim objSR As System.IO.Stream = .OpenReader
                    GARMEREX.Infrastructure.Utilities.IO.StreamCopy(objStream, objSR)  'Copies the entry to the memory stream
                    objSR.Close()
                    objSR = Nothing
                    'Resets read pointer
                    objStream.Position = 0
                    'Create the dataset from the XML file
                    ds = REReadXML(objStream, XmlReadMode.ReadSchema)
                End With
            End If
        Catch Exp As System.Exception
            'Return empty dataset
        Finally
            'Close file
            z.Close()
            z = Nothing
            objStream.Close()
            objStream = Nothing
        End Try
        Return ds

    End Function

    Public Function Export(ByVal szConnectionString As String,
                    ByVal objReportGroups As CReportGroups,
                    ByVal objArrayListReportID As ArrayList,
                    Optional ByVal bLogos As Boolean = False,
                    Optional ByVal bFavorites As Boolean = False) As DataSet

        'Builds a dataset of the given reports with all of their child tables.
        '---------------------------------------------------------------------
        'The group name is exported in a column of the Report table, since some places in the program
        'use the group name as a look-up.
        'Logos and favorites are only exported when asked for.
        Dim objRow As DataRow
        Dim objDS As DataSet
        Dim objDT As DataTable
        Dim nCurrentGroupID As Integer
        Dim objCurrentGroup As CReportGroup
        Dim objEventArgs As ImportExportEventArgs
        Dim objSBGroup As New Text.StringBuilder
        Dim objSBReport As New Text.StringBuilder
        Dim objSBSection As New Text.StringBuilder
        Dim objSBFields As New Text.StringBuilder
        Dim objSBFieldConcat As New Text.StringBuilder
        Dim objSBSort As New Text.StringBuilder
        Dim objSBLogos As New Text.StringBuilder
        Dim objSBFavorites As New Text.StringBuilder
        Dim objSBVersion As New Text.StringBuilder
        Dim objSBReportIDs As New Text.StringBuilder

        Try

            'Creates an empty dataset
            objDS = New DataSet()

            'Sets the progress
            objEventArgs = New ImportExportEventArgs("Exporting Reports", 0)
            RaiseEvent Progress(Me, objEventArgs)

            'Names the dataset
            objDS.DataSetName = "GARMEREXReportExport"

            ' The IDs are joined into a comma list placed directly in each IN clause, so {3, 7,
            ' 12} gives "3,7,12". Every item must be an Integer.
            For Each nID As Integer In objArrayListReportID
                If objSBReportIDs.Length > 0 Then
                    objSBReportIDs.Append(",")
                End If
                objSBReportIDs.Append(nID)
            Next
            'Account for empty array which causes query to fail.
            '---------------------------------------------------
            'This only happens during a Download for Club.cdb (logos and favorites)
            If objSBReportIDs.Length = 0 Then
                ' An empty IN () list is invalid SQL, so a lone 0 keeps the report queries valid.
                ' Logos and favorites are still read in full, since their queries take no ID
                ' filter.
                objSBReportIDs.Append(0)
            End If

            With objSBVersion
                .Append("SELECT *")
                .Append("  FROM Version")
            End With
            'Creates the Version table
            objDT = PopulateDataTable(objSBVersion.ToString, szConnectionString)
            objDT.TableName = "Version"
            objDS.Tables.Add(objDT)

            'Sets the progress
            objEventArgs.Percentage = 10
            RaiseEvent Progress(Me, objEventArgs)

            With objSBGroup
                ' ReportGroupName starts as the short ReportGroup.Name and is replaced below by
                ' the group's FullName.
                .Append("SELECT Report.*, ReportGroup.Name as ReportGroupName")
                .Append("  FROM Report INNER JOIN ReportGroup")
                .Append("    ON Report.GroupID = ReportGroup.GroupID")
                .Append(" WHERE Report.ReportID IN (")
                .Append(objSBReportIDs.ToString)
                .Append(")")
                .Append(" ORDER BY ReportGroup.GroupID, Report.ReportID")
            End With
            'Creates the Report table
            objDT = PopulateDataTable(objSBGroup.ToString, szConnectionString)

            With objDT
                'Loops through each of the items in the table
                For Each objRow In .Rows
                    'Sets the full group name for the report
                    If nCurrentGroupID <> Convert.ToInt32(objRow("GroupID")) Then
                        nCurrentGroupID = Convert.ToInt32(objRow("GroupID"))
                        objCurrentGroup = objReportGroups.Find(nCurrentGroupID)
                    End If
                    objRow("ReportGroupName") = objCurrentGroup.FullName
                Next
                .TableName = "Report"
                objDS.Tables.Add(objDT)

                'Sets the progress
                objEventArgs.Percentage = 30
                RaiseEvent Progress(Me, objEventArgs)
            End With

            With objSBSection
                .Append("SELECT ReportSection.*")
                .Append("  FROM ReportSection INNER JOIN Report")
                .Append("    ON ReportSection.ReportID = Report.ReportID")
                .Append(" WHERE ReportSection.ReportID IN (")
                .Append(objSBReportIDs.ToString)
                .Append(")")
            End With
            'Creates the Section table
            objDT = PopulateDataTable(objSBSection.ToString, szConnectionString)
            objDT.TableName = "ReportSection"
            objDS.Tables.Add(objDT)

            'Sets the progress
            objEventArgs.Percentage = 50
            RaiseEvent Progress(Me, objEventArgs)

            With objSBFields
                .Append("SELECT ReportSectionField.*")
                ' Fields have no ReportID of their own, so they are reached through their
                ' section's ReportID.
                .Append("  FROM (ReportSection INNER JOIN Report")
                .Append("    ON ReportSection.ReportID = Report.ReportID) INNER JOIN ReportSectionField")
                .Append("    ON ReportSection.SectionID = ReportSectionField.SectionID")
                .Append(" WHERE ReportSection.ReportID IN (")
                .Append(objSBReportIDs.ToString)
                .Append(")")
            End With
            'Creates the Fields table
            objDT = PopulateDataTable(objSBFields.ToString, szConnectionString)
            objDT.TableName = "ReportSectionField"
            objDS.Tables.Add(objDT)

            'Sets the progress
            objEventArgs.Percentage = 70
            RaiseEvent Progress(Me, objEventArgs)

            With objSBFieldConcat
                .Append("SELECT ReportSectionFieldConcat.*")
                ' Concatenation items are scoped to the reports through both the field and its
                ' section.
                .Append("  FROM ReportSectionFieldConcat INNER JOIN ((ReportSection INNER JOIN Report")
                .Append("    ON ReportSection.ReportID = Report.ReportID) INNER JOIN ReportSectionField")
                .Append("    ON ReportSection.SectionID = ReportSectionField.SectionID)")
                .Append("    ON ReportSectionFieldConcat.SectionFieldID = ReportSectionField.SectionFieldID")
                .Append(" WHERE ReportSection.ReportID IN (")
                .Append(objSBReportIDs.ToString)
                .Append(")")
            End With
            objDT = PopulateDataTable(objSBFieldConcat.ToString, szConnectionString)
            objDT.TableName = "ReportSectionFieldConcat"
            objDS.Tables.Add(objDT)

            'Sets the progress
            objEventArgs.Percentage = 80
            RaiseEvent Progress(Me, objEventArgs)

            With objSBSort
                .Append("SELECT ReportSort.*")
                .Append("  FROM ReportSort")
                .Append(" WHERE ReportSort.ReportID IN (")
                .Append(objSBReportIDs.ToString)
                .Append(")")
            End With
            'Creates the Sort table
            objDT = PopulateDataTable(objSBSort.ToString, szConnectionString)
            objDT.TableName = "ReportSort"
            objDS.Tables.Add(objDT)

            'Sets the progress
            objEventArgs.Percentage = 90
            RaiseEvent Progress(Me, objEventArgs)

            If bLogos Then
                'Creates the Logos table
                With objSBLogos
                    .Append("SELECT *")
                    .Append("  FROM Logo")
                End With
                objDT = PopulateDataTable(objSBLogos.ToString, szConnectionString)
                objDT.TableName = "Logos"
                objDS.Tables.Add(objDT)
            End If

            If bFavorites Then
                'Creates the Favorites table
                Try
                    With objSBFavorites
                        .Append("SELECT F.*, R.GroupID, R.Name as ReportName")
                        .Append("  FROM Favorites as F LEFT JOIN Report as R")
                        .Append("    ON F.ReportID = R.ReportID")
                    End With
                    objDT = PopulateDataTable(objSBFavorites.ToString, szConnectionString)
                    objDT.TableName = "Favorites"
                    ' A failing Favorites query is swallowed and the table is left out. Import
                    ' then gives its whole progress range to reports.
                    objDS.Tables.Add(objDT)
                Catch
                    'Table does not exist (i.e. Version 4 database or from purchased reports)
                End Try
            End If

            'Sets the progress
            objEventArgs.Percentage = 100
            ' The 100 set above is overwritten before any event is raised. The last export event
            ' carries 0 and no message, the same pair the import methods raise when they finish.
            objEventArgs.Percentage = 0
            objEventArgs.Message = Nothing
            RaiseEvent Progress(Me, objEventArgs)

            'Returns the dataset
            Export = objDS

        Catch Exp As System.Exception
            ' Every failure inside the export reaches the caller as a ReportEngineException wrapping
            ' the original exception.
            Throw New ReportEngineException(Exp)
        End Try

    End Function

    Public Sub ExportToFile(ByVal szFile As String,
                            ByVal szConnectionString As String,
                            ByVal objReportGroups As CReportGroups,
                            ByVal objArrayListReportID As ArrayList)

        '----------------------------------------------------------------------------------------------
        'Exports the given reports to a file.
        '
        'When exporting reports, all child tables are exported (sections, fields, concatenation, sort).
        'The dataset is written as XML with its schema and stored in a Zip archive.
        '--------------------------------------------------------------------------------------------

        Dim ds As DataSet = Export(szConnectionString, objReportGroups, objArrayListReportID, False, False)
        If ds IsNot Nothing Then
            Dim ms As New MemoryStream()
            ' The schema is written with the data so the column types travel with it.
            REWriteXML(ds, ms, XmlWriteMode.WriteSchema)
            Dim z As New C1ZipFile
            'Resets read pointer
            ms.Position = 0
            'Zip the file
            z.Create(szFile)
            ' This entry name must match the one ZipToDataset and ImportFromWeb open.
            z.Entries.Add(ms, "GARMEREX_Report_Export.XML")
            z.Close()
            ms.Close()
            ms = Nothing
            z = Nothing
        End If

    End Sub

    Public Function ExportAll(ByVal szConnectionString As String,
                              ByVal objReportGroups As CReportGroups,
                              ByRef dtDates As DataTable) As DataSet

        'This function builds an ArrayList of all reports except those marked as static.
        'It accepts a ByRef object (DataTable) to receive the Report.lRunDate field, even
        'if that information does not exists in the current report object.
        '--------------------------------------------------------------------------------

        Dim alIDs As New ArrayList()
        Dim dr As DataRow
        Dim bUseFromTemplateLogic As Boolean
        'We only want to build the array once, but need an object to return a dataset of reports
        'our logic gave us.  Therefore, we need a temp ArrayList to be sent as the ArrayList and
        'return a dataset.
        dtDates = New DataTable("Dates")

        'Creates the schema for the new table
        With dtDates.Columns
            ' dtDates is replaced, not filled, so any table passed in by the caller is discarded.
            .Add("ReportID", GetType(System.Int32))
            .Add("LastRun", GetType(System.DateTime))
        End With

        'The reason we are doing this is that during a download resulting in an upgrade, we are required
        'to download the new version of reports where linked data has changed.  However, we do not want
        'to download the user's custom reports (because they do have the latest download version anyway).
        'In that case, we do not download them.  Otherwise, we need to capture the LastRun time to sync
        'the dates with the .cdb version of the report.
        bUseFromTemplateLogic = objReportGroups.Parent.TrackingFieldsExist

        'Builds the export array including rules for which reports get exported
        For Each objReportGroup As CReportGroup In objReportGroups
            ' Every non-static report ends up either in alIDs or in dtDates; static reports only
            ' ever go to dtDates.
            For Each objReport As CReport In objReportGroup.Reports
                'Rule:  Does not export static reports.
                If Not objReport.Static Then
                    'Rule:  For the Server logic for determining which files get exported (when exporting reports
                    'for updating of linked data).
                    If (bUseFromTemplateLogic AndAlso Not objReport.FromTemplate) OrElse
                        Not bUseFromTemplateLogic AndAlso Not objReport.ReadOnly Then

                        alIDs.Add(objReport.ReportID)

                    Else
                        'Rule:  Stores the Report.lRunDate value of the report in the ByRef variable.

                        dr = dtDates.NewRow
                        dr("ReportID") = objReport.ReportID
                        ' A RunDate equal to 1900-01-01 is written as DBNull rather than as a
                        ' date.
                        If objReport.RunDate = New DateTime(1900, 1, 1) Then
                            dr("LastRun") = DBNull.Value
                        Else
                            dr("LastRun") = objReport.RunDate
                        End If
                        dtDates.Rows.Add(dr)
                    End If

                Else
                    'Keeps the run date of a static report (like a GARMEREXMembers.cbe).
                    '---------------------------------------------------------------
                    dr = dtDates.NewRow
                    dr("ReportID") = objReport.ReportID
                    If objReport.RunDate = New DateTime(1900, 1, 1) Then
                        dr("LastRun") = DBNull.Value
                    Else
                        dr("LastRun") = objReport.RunDate
                    End If
                    dtDates.Rows.Add(dr)
                End If
            Next
        Next
        'Returns the dataset filtered by the alIDs object
        Return Export(szConnectionString, objReportGroups, alIDs, True, True)

    End Function

    Public Sub Import(ByVal ds As DataSet, _
                    ByVal szConnectionString As String, _
                    ByVal objReportGroups As CReportGroups, _
                    ByVal objArrayListReportID As ArrayList, _
                    ByVal bPromptForNewName As Boolean, _
                    ByVal bFromGARMEREXServer As Boolean, _
                    ByVal bUpgrade As Boolean, _
                    ByVal objFavoritesFolder As CFavoriteItemFolder, _
                    Optional ByVal nStartPct As Integer = 0, _
                    Optional ByVal nEndPct As Integer = 100)

        'Declares variables for referencing databases objects
        Dim objDTFavorites As DataTable
        Dim objDTReport As DataTable
        Dim objDTSection As DataTable
        Dim objDTLogo As DataTable
        Dim objDTField As DataTable
        Dim objDTConcat As DataTable
        Dim objDTSort As DataTable
        Dim dicKeys(0) As DataColumn
        Dim objDRConcat As DataRow()
        Dim objDRSort As DataRow()
        Dim objDRSection As DataRow()
        Dim objDRField As DataRow()
        Dim objRow As DataRow
        Dim objRowSort As DataRow
        Dim objRowSection As DataRow
        Dim objRowField As DataRow
        Dim nRows As Integer
        Dim nCurrentRow As Integer
        Dim nSectionType As ReportSectionType
        Dim nFieldType As ReportFieldTypes
        Dim nRowCount As Integer
        Dim nPrevGroup As Integer
        Dim objAvailableField As CAvailableField
        Dim nRandom As Integer
        Dim objEventArgs As ImportExportEventArgs
        Dim objField As CField
        Dim objFieldConcat As CFieldConcat
        Dim objFieldConcatItem As CFieldConcatItem
        Dim objFields As CFields
        Dim objReportGroup As CReportGroup
        Dim objReport As CReport
        Dim objSection As CSection
        Dim objSectionGroup As CSectionGroup
        Dim objSections As CSections
        Dim objSectionSort As DataRowArraySectionSort
        Dim objSortFields As CSortFields
        Dim objFieldDatabase As CFieldDatabase
        Dim szOriginalReportName As String
        Dim szReportName As String
        Dim nReportSuffix As Integer
        Dim objFavorites As CFavorites
        Dim szFavoritesName As String
        Dim objLogos As CLogo
        Dim objRowLogo As DataRow
        Dim objLogo As ReportLogoPosition
        Dim dv As DataView
        Dim nPrevID As Integer
        Dim objRE As CReportEngine
        Dim objFM As CFavoriteItemFolder
        Dim objHT As Hashtable
        Dim drvFav As DataRowView
        Dim nGroupID As Integer
        Dim nParentFavID As Integer
        Dim nNewParentFavID As Integer
        Dim objSubFolder As CFavoriteItemFolder
        Dim objNewFav As CFavoriteItemReport
        Dim bImportRow As Boolean
        Dim nStart As Integer
        Dim nRange As Integer
        Dim nRangeAfterStd As Integer

        Try

            'Sets the cursor
            '---------------
            SetWaitCursor(True)

            'Sets the DataTable objects
            '--------------------------
            objDTLogo = ds.Tables.Item("Logos")
            objDTFavorites = ds.Tables.Item("Favorites")
            objDTReport = ds.Tables.Item("Report")
            objDTSection = ds.Tables.Item("ReportSection")
            objDTField = ds.Tables.Item("ReportSectionField")
            'Creates the list of primary keys
            '--------------------------------
            dicKeys(0) = objDTReport.Columns("ReportID")
            'Sets the sort object
            '--------------------
            objSectionSort = New DataRowArraySectionSort()
            'Splits the progress range between the reports and the favorites
            '---------------------------------------------------------------
            If objDTFavorites Is Nothing Then
                nRange = nEndPct - nStartPct
            Else
                ' When favorites are present, reports get 80% of the caller's range and favorites
                ' get the rest. For 0..100 this gives nRange 80, nStart 80 and nRangeAfterStd 20;
                ' for 25..50 it gives nRange 20, nStart 45 and nRangeAfterStd 5. Without
                ' favorites, nStart and nRangeAfterStd stay 0 and are not used.
                nRange = ((nEndPct - nStartPct) * 8) \ 10
                nStart = nStartPct + nRange
                nRangeAfterStd = nEndPct - nStart
            End If
            'Sets the initial event arguments
            objEventArgs = New ImportExportEventArgs("Importing Reports...", nStartPct)
            RaiseEvent Progress(Me, objEventArgs)

            If (ds.Tables.Contains("ReportSectionFieldConcat")) Then objDTConcat = ds.Tables.Item("ReportSectionFieldConcat")
            If (ds.Tables.Contains("ReportSort")) Then objDTSort = ds.Tables.Item("ReportSort")

            'Sets the ReportID field as the primary key of the Report table.
            '---------------------------------------------------------------
            objDTReport.PrimaryKey = dicKeys

            ' Rows.Find needs the primary key set just above. Setting that key fails if the
            ' dataset holds duplicate ReportIDs, which ends the import.
            For Each nID As Integer In objArrayListReportID

                'Gets the Report row
                objRow = objDTReport.Rows.Find(nID)

                'Only continue if you have the report
                If objRow IsNot Nothing Then

                    'Now we use the GroupID already populated in the database to determine which GroupID
                    'is the best one to put the report in for linking purposes.
                    objReportGroup = objReportGroups.Find(Convert.ToInt32(objRow("GroupID")))
                    'Only continue if you found the group
                    If objReportGroup IsNot Nothing Then

                        'Creates the report
                        objReport = New CReport(objReportGroup)
                        objReport.LoadData(objRow)

                        'We check for the parameter value only if the FromGARMEREXServer column does not exist
                        'in the Report values table.
                        '------------------------------------------------------------------------------------------------
                        If Not objRow.Table.Columns.Contains("FromGARMEREXServer") Then
                            If bUpgrade Then
                                'All reports imported during an upgrade take the value from their Readonly flag.
                                objReport.FromGARMEREXServer = objReport.ReadOnly
                            Else
                                objReport.FromGARMEREXServer = bFromGARMEREXServer
                            End If
                        End If

                        'This is set just to ensure that the database does not have non-zero ID's in their table.
                        '-----------------------------------------------------------------------------------------
                        objReport.ID = 0

                        'Loads the sections
                        '------------------
                        objSections = objReport.Sections
                        If objDTSort IsNot Nothing Then
                            'Gets the sort rows of the report
                            '--------------------------------
                            objDRSort = objDTSort.Select("REPORTID = " & nID)

                            'Loads the sort fields
                            '---------------------
                            objSortFields = objReport.SortFields
                            For Each objRowSort In objDRSort
                                'Gets the available field for the Field
                                objAvailableField = objReportGroup.AvailableFields.Find(Convert.ToInt32(objRowSort("FieldID")))
                                ' Sort fields whose FieldID is not among the group's available
                                ' fields are dropped. A null SortAscending is read as 0, which
                                ' means not ascending.
                                If objAvailableField IsNot Nothing Then
                                    'Sets the object values
                                    objSortFields.Add(objAvailableField, Convert.ToBoolean(ADO.OLEDB.NullToValue(objRowSort("SortAscending"), 0)), objRowSort("PivotValue").ToString)
                                End If
                            Next
                        End If
                        'Gets the sections of the report
                        '-------------------------------
                        objDRSection = objDTSection.Select("REPORTID = " & nID)
                        Array.Sort(objDRSection, objSectionSort)

                        'For ordered listings of all report fields.
                        '------------------------------------------
                        nPrevGroup = 0

                        For Each objRowSection In objDRSection
                            'Gets the SectionID
                            nRandom = Convert.ToInt32(objRowSection("SectionID"))

                            'Gets the SectionType from the imported dataset
                            nSectionType = CType(objRowSection("SectionType"), ReportSectionType)

                            'Creates and loads the correct section type
                            Select Case nSectionType
                                Case ReportSectionType.GroupFooter
                                    'Creates the section called "Group Footer"
                                    objSection = New CSectionGroupFooter(objReport)
                                    objSectionGroup = CType(objSection, CSectionGroup)
                                    ' nPrevGroup tracks group nesting depth. A header is inserted
                                    ' at the current depth and deepens it; a footer first steps
                                    ' back out and is inserted there. For the order Header,
                                    ' Header, Footer, Footer the inserts go to 0, 1, 1, 0. This
                                    ' depends on objSectionSort putting each footer after its
                                    ' header.
                                    nPrevGroup -= 1
                                    'Add the new Group Footer Section at the location of the prior group
                                    objSections.Add(objSectionGroup, nPrevGroup)
                                Case ReportSectionType.GroupHeader
                                    'Creates the section called "Group Header"
                                    objSection = New CSectionGroupHeader(objReport)
                                    objSectionGroup = CType(objSection, CSectionGroup)
                                    'Add the new Group Header Section at the location of the prior group
                                    objSections.Add(objSectionGroup, nPrevGroup)
                                    nPrevGroup += 1
                                ' Sections of other types are not created here; Find(nSectionType,
                                ' 0) must return a section already in the new report.
                                Case Else
                                    'Uses the existing section of the report
                                    objSection = objSections.Find(nSectionType, 0)
                            End Select
                            'Loads the object properties
                            objSection.LoadData(objRowSection)
                            objSection.ID = 0

                            'Sets the Fields object for the section
                            '--------------------------------------
                            objFields = objSection.Fields
                            'Gets the Fields within the sections
                            objDRField = objDTField.Select("SECTIONID = " & nRandom)
                            'Creates the Fields for the objectFields object
                            For Each objRowField In objDRField

                                'Gets the field type
                                nFieldType = CType(objRowField("FieldType"), ReportFieldTypes)

                                'Creates the Correct field object
                                Select Case nFieldType
                                    Case ReportFieldTypes.Database
                                        'Creates the field
                                        objFieldDatabase = New CFieldDatabase(objSection)
                                        objField = objFieldDatabase
                                    Case ReportFieldTypes.Concatenation
                                        'Creates the concatenation object
                                        objFieldConcat = New CFieldConcat(objSection)
                                        'Now adds all of the items which have the SectionFieldID of the field
                                        If objDTConcat IsNot Nothing Then
                                            ' Concatenation items are matched on the exported
                                            ' SectionFieldID. Without a ReportSectionFieldConcat
                                            ' table, the field is created with no items.
                                            objDRConcat = objDTConcat.Select("SectionFieldID = " & objRowField("SectionFieldID").ToString)
                                            For Each objRowConcat As DataRow In objDRConcat
                                                'Creates the field item object
                                                objFieldConcatItem = New CFieldConcatItem(objFieldConcat)
                                                'Loads the data
                                                objFieldConcatItem.LoadData(objRowConcat)
                                                'Sets the ID (zeroed out)
                                                objFieldConcatItem.ID = 0
                                                'Adds the field item to the list within objFieldConcat.
                                                objFieldConcat.Items.Add(objFieldConcatItem)
                                            Next
                                        End If
                                        objField = objFieldConcat
                                    Case ReportFieldTypes.FreeText
                                        objField = New CFieldFreeText(objSection)
                                    Case ReportFieldTypes.Line
                                        'Creates the line
                                        objField = New CFieldLine(objSection)
                                    Case ReportFieldTypes.Logo
                                        'Creates the logo
                                        objField = New CFieldLogo(objSection)
                                    Case ReportFieldTypes.Specialty
                                        objField = New CFieldSpecialty(objSection)
                                    Case ReportFieldTypes.Shape
                                        'Creates the shape
                                        objField = New CFieldShape(objSection)
                                End Select
                                'Loads the data (in all cases of the select case within this line of code)
                                objField.LoadData(objRowField)
                                'Loads the available field object
                                If nFieldType = ReportFieldTypes.Database Then
                                    'Sets the object to nothing when the CAvailableField pointer is null for database field types.
                                    'This otherwise errors in the Properties Grid which uses the object (empty) to populate the editor
                                    If CType(objField, CFieldDatabase).AvailableField Is Nothing Then
                                        objField = Nothing
                                    End If
                                End If
                                'Object is not "Nothing" unless deleted above.
                                If objField IsNot Nothing Then
                                    'Setting the ID to 0 insures these variables will be output
                                    objField.ID = 0
                                    'Adds the field to the fields collection
                                    objFields.Add(objField)
                                End If
                            Next
                        Next

                        ' Without prompting, every report is imported under GetUniqueName. With
                        ' prompting, a name that is already unique is kept. Otherwise, a Nothing
                        ' or empty result from ReportGetName skips the report, so it gets no group
                        ' entry and no favorite.
                        If Not bPromptForNewName Then
                            objReport.Name = objReport.GetUniqueName
                            bImportRow = True
                        Else
                            bImportRow = objReport.IsUnique(Nothing)

                            If Not bImportRow Then
                                'Renames or prevents importation of the export (renaming)
                                '--------------------------------------------------------

                                'Gets a Unique name by calling the function through the report object.
                                '---------------------------------------------------------------------
                                szOriginalReportName = objReport.GetUniqueName()

                                'Gets a Unique name by calling the function through the modReports module.
                                '---------------------------------------------------------------------------------
                                szReportName = ReportGetName(objReportGroup.ID, szOriginalReportName, szConnectionString)

                                'If a name was returned, set the new name and prepare to insert it into the database.
                                '------------------------------------------------------------------------------------
                                bImportRow = szReportName IsNot Nothing AndAlso szReportName.Length > 0

                                If bImportRow Then
                                    objReport.Name = szReportName
                                End If
                            End If
                        End If

                        If bImportRow Then
                            'Adds the report to the group
                            objReportGroup.Reports.Add(objReport)
                            ' A favorite is added only when a folder is passed in.
                            If objFavoritesFolder IsNot Nothing Then
                                objFavorites = objFavoritesFolder.Items
                                szFavoritesName = objReport.Name
                                nReportSuffix = 2
                                ' Name clashes in the target favorites folder get a counter
                                ' starting at 2. If "Scores" and "Scores (2)" exist, the new item
                                ' is "Scores (3)". The report name itself is not changed.
                                While Not objFavorites.Find(szFavoritesName) Is Nothing
                                    szFavoritesName = String.Format("{0} ({1})", objReport.Name, nReportSuffix)
                                    nReportSuffix += 1
                                End While
                                objFavorites.Add(New CFavoriteItemReport(szFavoritesName, objReport))
                            End If
                        End If
                    End If
                End If

                nRowCount += 1
                ' Progress counts requested IDs, including those skipped because the row or group
                ' was missing, so it still reaches the end of the report range. With nRange 80 and
                ' three IDs the values are 27, 53 and 80. The loop does not run for an empty list,
                ' so Count is never 0 here.
                objEventArgs.Percentage = nStartPct + Convert.ToInt32((nRange * nRowCount) / objArrayListReportID.Count)
                RaiseEvent Progress(Me, objEventArgs)

            Next

            'Imports the logos
            '-----------------
            If objDTLogo IsNot Nothing AndAlso objDTLogo.Rows.Count > 0 Then
                objLogos = objReportGroups.Parent.Logos

                For Each objRowLogo In objDTLogo.Rows
                    ' Position is cast straight to ReportLogoPosition, and a null MakeTransparent counts
                    ' as False. Update runs once, after all logos are set.
                    objLogo = CType(Convert.ToInt32(objRowLogo("Position")), ReportLogoPosition)
                    objLogos.SetLogoUpgrade(objLogo, objRowLogo("FileName").ToString, Convert.ToBoolean(ADO.OLEDB.NullToValue(objRowLogo("MakeTransparent"), False)))
                Next
                objLogos.Update()
            End If

            'Builds the Favorites code
            '-------------------------
            'I need to pick this up from the import dataset as it may not exist in export
            If objDTFavorites IsNot Nothing AndAlso objDTFavorites.Rows.Count > 0 Then

                'Notifies the user of the dataset being imported
                objEventArgs.Message = "Importing Favorites..."

                dv = New DataView(objDTFavorites)
                objRE = objReportGroups.Parent
                objFM = objRE.Favorites
                nPrevID = 0
                objHT = New Hashtable()
                'Sets the maximum number of rows in the imported dataset
                dv.Sort = "ParentFavoriteID, FavoriteID"
                nRows = dv.Count
                'Resets the row counter
                nCurrentRow = 0

                For Each drvFav In dv
                    'Get the Group ID (or Null if no report is attached)
                    nGroupID = Convert.ToInt32(SQLServer.NullToValue(drvFav("GroupID"), 0))
                    'Get the Parent ID
                    nParentFavID = Convert.ToInt32(SQLServer.NullToValue(drvFav("ParentFavoriteID"), 0))
                    If nParentFavID <> nPrevID Then
                        ' objHT maps a FavoriteID from the dataset to the ID of the folder created
                        ' for it in this database.
                        nNewParentFavID = Convert.ToInt32(objHT(nParentFavID))
                        objFM = CType(objRE.Favorites.FindItem(nNewParentFavID), CFavoriteItemFolder)
                        nPrevID = nParentFavID
                    End If
                    'If no GroupID is specified, it is a folder
                    If nGroupID = 0 Then
                        objSubFolder = New CFavoriteItemFolder(drvFav("Name").ToString)
                        'Add new object into the list
                        objFM.Items.Add(objSubFolder)
                        'Adds the new Folder to the Hashtable for linkage
                        objHT.Add(Convert.ToInt32(drvFav("FavoriteID")), objSubFolder.ID)
                    Else
                        objReportGroup = objReportGroups.Find(nGroupID)
                        If objReportGroup IsNot Nothing Then
                            ' The report is matched by group and name, not by ID, since report IDs
                            ' are zeroed on import. A row with no matching report is skipped
                            ' without notice.
                            objReport = objReportGroup.Reports.Find(drvFav("ReportName").ToString)
                            If objReport IsNot Nothing Then
                                objNewFav = New CFavoriteItemReport(drvFav("Name").ToString, objReport)
                                objFM.Items.Add(objNewFav)
                            End If
                        End If
                    End If

                    nCurrentRow += 1
                    ' With nStart 80, nRangeAfterStd 20 and four rows, the values are 85, 90, 95
                    ' and 100.
                    objEventArgs.Percentage = nStart + Convert.ToInt32(nRangeAfterStd * nCurrentRow / nRows)
                    RaiseEvent Progress(Me, objEventArgs)
                Next
            End If

            objEventArgs.Percentage = nEndPct
            RaiseEvent Progress(Me, objEventArgs)

        Catch Exp As System.Exception
            Throw New ReportEngineException(Exp)
        Finally
            ' The reset event (0, no message) is raised only when this call ends the whole range,
            ' so per-file calls from ImportFromWeb with nEndPct below 100 leave the bar where it
            ' is. It is also raised on failure, before the exception reaches the caller.
            If nEndPct = 100 Then
                objEventArgs = New ImportExportEventArgs(Nothing, 0)
                RaiseEvent Progress(Me, objEventArgs)
            End If
            SetWaitCursor(False)
        End Try

    End Sub

    Public Sub ImportAll(ByVal ds As DataSet, _
                        ByVal szConnectionString As String, _
                        ByVal objReportGroups As CReportGroups, _
                        ByVal objFavorites As CFavoriteItemFolder, _
                        Optional ByVal bPromptForNewName As Boolean = False, _
                        Optional ByVal bFromGARMEREXServer As Boolean = False, _
                        Optional ByVal bUpgrade As Boolean = False, _
                        Optional ByVal nStartPct As Integer = 0, _
                        Optional ByVal nEndPct As Integer = 100)

        Dim alIDs As New ArrayList()
        Dim dr As DataRow
        Dim objEventArgs As ImportExportEventArgs
        'This makes the import less sensative than importing the file.
        If CheckDatasetIntegrity(ds) Then
            ' Every report in the dataset is imported, and each ReportID must convert to Int32.
            For Each dr In ds.Tables("Report").Rows
                alIDs.Add(Convert.ToInt32(dr("ReportID")))
            Next
            Import(ds, szConnectionString, objReportGroups, alIDs, bPromptForNewName, bFromGARMEREXServer, bUpgrade, objFavorites, nStartPct, nEndPct)
            ' When nEndPct is 100, Import has already raised this reset, so listeners receive it
            ' twice.
            If nEndPct = 100 Then
                objEventArgs = New ImportExportEventArgs(Nothing, 0)
                RaiseEvent Progress(Me, objEventArgs)
            End If
        End If

    End Sub

    Public Function ImportFromFile(ByVal szFile As String, _
                        ByVal szConnectionString As String, _
                        ByVal objReportGroups As CReportGroups, _
                        ByVal objArrayListReportID As ArrayList, _
                        ByVal bPromptForNewName As Boolean, _
                        ByVal objFavorites As CFavoriteItemFolder) As Boolean
        Dim ds As DataSet
        Dim objEventArgs As ImportExportEventArgs
        ' A missing file, a bad archive or missing tables all return False, because ZipToDataset
        ' hands back an empty dataset that CheckDatasetIntegrity rejects.
        If System.IO.File.Exists(szFile) Then
            'Retrieves the dataset form the contents of the zipped file
            ds = ZipToDataset(szFile)
            'Makes no attempt to import an empty or invalid dataset
            'makes no attempt at confirming schema matching
            'makes no attempt at confirming data integrity (types)
            If CheckDatasetIntegrity(ds) Then
                Import(ds, szConnectionString, objReportGroups, objArrayListReportID, bPromptForNewName, False, False, objFavorites, 0, 100)
                ' Import already raised this reset in its Finally, and it is raised again here.
                objEventArgs = New ImportExportEventArgs(Nothing, 0)
                RaiseEvent Progress(Me, objEventArgs)
                Return True
            End If
        End If
        Return False

    End Function

    Public Function ImportFromWeb(ByVal szURL As String, _
                        ByVal nAssoc As Integer, _
                        ByVal nClub As Integer, _
                        ByVal szPassword As String, _
                        ByVal szConnectionString As String, _
                        ByVal objReportGroups As CReportGroups, _
                        ByVal objArrayListFile As ArrayList, _
                        ByVal bPromptForNewName As Boolean, _
                        ByVal objFavorites As CFavoriteItemFolder) As Boolean
        Dim ds As DataSet
        Dim nCurrentRow As Integer
        Dim ss1 As System.IO.MemoryStream
        Dim ss2 As System.IO.FileStream
        Dim szTemp As String
        Dim z As C1ZipFile
        Dim ze As C1ZipEntry
        Dim sr As System.IO.Stream
        Dim szWebPage As String = String.Format("{0}{1}", szURL, mc_szUpdatePage)
        Dim i2 As Integer
        Dim i1 As Integer
        Dim w As New CGHINWeb

        'Downloads and imports each file as a separate operation
        '-------------------------------------------------------
        'For each file, we will download and import the file as a separate operation
        'to keep the memory foot print as minimum as possible.
        For Each szFile As String In objArrayListFile
            w.URL = szWebPage
            With w.QueryString
                .Add(mc_szUpdateFile, szFile)
                .Add(UpdateAssociation, nAssoc.ToString)
                .Add(UpdateClub, nClub.ToString)
                .Add(UpdatePassword, szPassword)
            End With
            'Get the file
            '-------------
            ss1 = w.GetPageAPIToStream(True, 60000)
            'Copies the file to the temp file
            '--------------------------------
            szTemp = System.IO.Path.GetTempFileName
            Try
                ss2 = New System.IO.FileStream(szTemp, System.IO.FileMode.Create)
                ss1.WriteTo(ss2)
                ss2.Close()
                ss1.Close()

                z = New C1ZipFile
                z.Open(szTemp)

                'Extract the entry for the file
                ze = z.Entries("GARMEREX_Report_Export.XML")

                'Open a reader for the entry.
                sr = ze.OpenReader()

                'Import the stream to the DataSet object
                '---------------------------------------
                ds = REReadXML(sr, XmlReadMode.Auto)

                'Close the reader and discard it's contents
                sr.Close()
                sr = Nothing

                'Close the C1ZipFile and discard the object when completed
                z.Close()
                z = Nothing
            Finally
                If sr IsNot Nothing Then sr.Close()
                If z IsNot Nothing Then z.Close()
                If ss2 IsNot Nothing Then ss2.Close()
                ss1.Close()
                System.IO.File.Delete(szTemp)
            End Try

            'Do the import
            '--------------------
            'The get the start and end percentage numbers.
            i1 = CInt(100 * nCurrentRow / objArrayListFile.Count)
            nCurrentRow += 1
            i2 = CInt(100 * nCurrentRow / objArrayListFile.Count)
            ' Files imported before a file with missing tables stay imported; the loop stops there
            ' and returns False. An empty file list also returns False.
            If CheckDatasetIntegrity(ds) Then
                ImportAll(ds, szConnectionString, objReportGroups, objFavorites, bPromptForNewName, True, False, i1, i2)
                ImportFromWeb = True
            Else
                ImportFromWeb = False
                Exit For
            End If
        Next

    End Function

#End Region

End Class
