Option Explicit On 
Option Strict On

Imports System
Imports System.Collections.Specialized
Imports System.ComponentModel
Imports System.Data
Imports System.Data.OleDb
Imports System.Drawing
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports System.Windows.Forms

Imports C1.C1Zip
Imports C1.Win.C1FlexGrid

Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports GARMEREX.Infrastructure.Utilities


Module modReports

#Region "Enums"

    Friend Enum GARMEREXDatabaseFieldValidConstants
        Valid
        [Null]
        PivotNull
        PivotNonNumeric
    End Enum

    Friend Enum GARMEREXImageIndexes
        FolderClosed
        FolderOpen
        ReportCustom
        ReportHardCode
        ReportReadOnly
    End Enum

#End Region 'Enums

#Region "Constants"

    Public Const gc_szFontNameDefault As String = "Arial"
    Public Const gc_nFontSizeDefault As Integer = 10
    Public Const gc_szKeySep As String = ":"
    Public Const gc_sMarginDefault As Single = 0.5   'Default margin of 0.5"
    Public Const gc_sPaperWidth As Single = 8.5      'Width of paper in inches (8.5" x 11")
    Public Const gc_sPaperHeight As Single = 11      'Height of paper in inches (8.5" x 11")
    ''' <summary>
    ''' At 96 pixels per inch, the 0.5" default margin is 48 pixels and the 8.5" by 11" page is 816
    ''' by 1056 pixels.
    ''' </summary>
    Public Const gc_nPixelsPerInch As Integer = 96

    Public Const gc_decSectionHeightDefault As Single = 0.5

    Public Const gc_nIntegerAsNull As Integer = -1
    Public Const gc_nButtonSep As Integer = 8

    Public Const gc_szExportZIPFilename As String = "GARMEREX_Report_Export.ZIP"
    Public Const gc_szExportXMLFilename As String = "GARMEREX_Report_Export.XML"
    Public Const gc_szExportXSDFilename As String = "GARMEREX_Report_Export.XSD"

    'Compact DB Info
    Public Const gc_szUsername As String = "GARMEREX Programs"
    Public Const gc_szPassword As String = "<password>"
    Public Const gc_szCompactProgram As String = "GHINCPDB.EXE"

    Public Const gc_nDBVersion As Integer = 1

#End Region 'Constants

#Region "Constants - Report Sections"

    Public Const gc_szSectionDetail As String = "Detail"
    Public Const gc_szSectionGroupHeader As String = "GroupHeader"
    Public Const gc_szSectionGroupFooter As String = "GroupFooter"
    Public Const gc_szSectionPageHeader As String = "PageHeader"
    Public Const gc_szSectionPageFooter As String = "PageFooter"
    Public Const gc_szSectionReportHeader As String = "ReportHeader"
    Public Const gc_szSectionReportFooter As String = "ReportFooter"

    Public Const gc_szNone As String = "<None>"
    Public Const gc_nNoneID As Integer = -1

#End Region 'Constants - Report Sections

#Region "Constants - DB Tables"

    Public Const gc_szPivotSuffix As String = " (+)"
    Public Const gc_szDBTemplateSuffix As String = "_Template"
    Public Const gc_szDBBackupSuffix As String = "_Backup"

#End Region 'Constants - DB Tables

#Region "Constants - Private"

    ''' <summary>
    ''' The markers must be characters that never occur in report data, because REReadXML deletes
    ''' every occurrence of both.
    ''' </summary>
    Private Const mc_szSpaceFixStart As String = Chr(1)
    Private Const mc_szSpaceFixEnd As String = Chr(2)

#End Region 'Constants - Private

#Region "Constants - App Config"

    Public Const gc_szAppConfig As String = "GARMEREX.Infrastructure.Reports.UpdatesURL"
    Public Const gc_szImportWebListing As String = "getlist.asp"

#End Region 'Constants - App Config

#Region "Variables - Private"

    Private mvar_nSetWaitCursor As Integer

#End Region 'Variables - Private

#Region "Functions - Misc"

    ''' <summary>
    ''' Writes the Bold, Underline, Italic, Strikeout, Name and Size columns, so the row's table
    ''' must have all of them. Size is the em size in the font's own unit.
    ''' </summary>
    Public Sub SaveFont(ByVal objFont As Font, ByRef drFont As DataRow)

        With objFont
            drFont("Bold") = .Bold
            drFont("Underline") = .Underline
            drFont("Italic") = .Italic
            drFont("Strikeout") = .Strikeout
            drFont("Name") = .FontFamily.Name
            drFont("Size") = .Size
        End With

    End Sub


    Public Function CreateFont() As Font

        Dim objFF As New FontFamily(gc_szFontNameDefault)

        Return New Font(objFF, gc_nFontSizeDefault, FontStyle.Regular)

    End Function

    ''' <summary>
    ''' When the table is absent, the function ends without a Return and yields Nothing, not the
    ''' default font.
    ''' </summary>
    Public Function CreateFont(ByVal ds As DataSet, ByVal szTableName As String, _
                               Optional ByVal nRow As Integer = 0) As Font

        If ds.Tables.Contains(szTableName) Then
            Return CreateFont(ds.Tables(szTableName), nRow)
        End If

    End Function

    Public Function CreateFont(ByVal dt As DataTable, Optional ByVal nRow As Integer = 0) _
                               As Font

        ' nRow is zero-based. A row index past the end, e.g. nRow 1 on a one-row table, gives the
        ' default font.
        If dt.Rows.Count < nRow + 1 Then Return CreateFont()
        Return CreateFont(dt.Rows(nRow))

    End Function

    ''' <summary>
    ''' Each setting is read only if its column exists, so a table with any subset of FontName,
    ''' FontSize and the four style flags works. Missing or DBNull values fall back to Arial, 10
    ''' point and Regular.
    ''' </summary>
    Public Function CreateFont(ByVal dr As DataRow) As Font

        If dr Is Nothing Then Return CreateFont()

        'Font to be created for return
        Dim objFont As Font
        Dim nFontStyle As FontStyle
        Dim objFontFamily As FontFamily
        Dim szFontName As String
        Dim nFontSize As Integer
        Dim objDCT As DataColumnCollection = dr.Table.Columns

        'Get font name into a string variable here because:
        '   1) may not be using a valid font name in the DB
        '   2) may be NULL in the DB
        If objDCT.Contains("FontName") Then szFontName = dr.Item("FontName").ToString

        'If the name is null create a default here
        'Note that it may also be 0 length if someone put that in the DB
        If szFontName Is Nothing Then szFontName = gc_szFontNameDefault

        'Get the font size into an integer or set the default font size if not
        'in the DB or invalid in the DB
        If objDCT.Contains("FontSize") Then
            ' Convert.ToInt32 rounds a fractional stored size to even on ties, e.g. 10.5 becomes
            ' 10 and 11.5 becomes 12. A size of 0 is treated as unset on the next line.
            nFontSize = Convert.ToInt32(NullToValue(dr.Item("FontSize"), gc_nFontSizeDefault))
        End If
        If nFontSize = 0 Then nFontSize = gc_nFontSizeDefault

        'Create the FontFamily object from the name or use the default font name,
        'again in case of a non-existent font name
        Try
            ' FontFamily throws ArgumentException for a name that isn't installed; the catch falls
            ' back to the default family.
            objFontFamily = New FontFamily(szFontName)
        Catch objException As Exception
            objFontFamily = New FontFamily(gc_szFontNameDefault)
        End Try

        'Create the font style using the individual font style items
        nFontStyle = FontStyle.Regular
        If objDCT.Contains("FontBold") Then
            If Convert.ToBoolean(NullToValue(dr.Item("FontBold"), False)) Then _
                    nFontStyle = nFontStyle Or FontStyle.Bold
        End If
        If objDCT.Contains("FontItalic") Then
            If Convert.ToBoolean(NullToValue(dr.Item("FontItalic"), False)) Then _
                    nFontStyle = nFontStyle Or FontStyle.Italic
        End If
        If objDCT.Contains("FontStrikeout") Then
            If Convert.ToBoolean(NullToValue(dr.Item("FontStrikeout"), False)) Then _
                    nFontStyle = nFontStyle Or FontStyle.Strikeout
        End If
        If objDCT.Contains("FontUnderline") Then
            If Convert.ToBoolean(NullToValue(dr.Item("FontUnderline"), False)) Then _
                    nFontStyle = nFontStyle Or FontStyle.Underline
        End If

        'Create the font
        objFont = New Font(objFontFamily, nFontSize, nFontStyle)

        'Return what was created
        Return objFont

    End Function

    ''' <summary>
    ''' Rows whose OptionalCondition is empty are always kept. With bLoadAll True nothing is
    ''' removed, and scConditions is never read. A table without the column is left as is.
    ''' StringCollection.Contains compares case-sensitively, so condition names must match exactly.
    ''' </summary>
    Public Sub RemoveOptionalItems(ByRef dt As DataTable, _
                                   ByVal scConditions As StringCollection, _
                                   ByVal bLoadAll As Boolean)
        'Generic DataTable to remove all report aspects not turned "on"

        Dim dr As DataRow
        Dim nRow As Integer
        Dim szOptionalCondition As String

        If dt.Columns.Contains("OptionalCondition") Then
            While nRow < dt.Rows.Count
                'Get current row
                dr = dt.Rows(nRow)
                'Get condtition
                szOptionalCondition = dr("OptionalCondition").ToString
                'Set to not advance nRow because of the removeat call
                'If load all, all available Fields
                'Else remove if condition exists and is not in the collection
                If (Not bLoadAll) AndAlso szOptionalCondition IsNot Nothing _
                        AndAlso szOptionalCondition.Length > 0 AndAlso _
                        Not scConditions.Contains(szOptionalCondition) Then
                    ' RemoveAt shifts the next row down into index nRow. That is why nRow advances
                    ' only in the Else branch; advancing here as well would skip a row.
                    dt.Rows.RemoveAt(nRow)
                Else
                    nRow += 1
                End If
            End While
        End If

    End Sub

    ''' <summary>
    ''' Returns the first result table, or Nothing when the procedure returns none.
    ''' </summary>
    Public Function GetReportDataTable(ByVal szConnectionString As String, _
                                       ByVal nReportGroupID As Integer, _
                                       Optional ByVal nReportID As Integer = 0) _
                                       As DataTable

        Dim objOleCommand As New OleDbCommand("ReportGetPerGroup")
        Dim objDS As DataSet
        Dim objDataTable As DataTable

        objOleCommand.CommandType = CommandType.StoredProcedure
        objOleCommand.Parameters.Add("nGroupID", nReportGroupID)
        ' The OLE DB provider binds parameters by position, so the order of these two Add calls
        ' must match the procedure's parameter order.
        objOleCommand.Parameters.Add("nReportID", OleDbType.Integer)
        objOleCommand.Parameters("nReportID").Value = nReportID

        objDS = ExecuteStoredProcWithQuery(objOleCommand, szConnectionString)

        If objDS.Tables.Count > 0 Then
            objDataTable = objDS.Tables(0)
        End If

        objDS.Dispose()
        objDS = Nothing

        Return objDataTable

    End Function

    ''' <summary>
    ''' Names only clash within the same GroupID. The report's own row is excluded by ReportID, so
    ''' saving a report under its current name passes. An ID matching no row checks against every
    ''' report in the group. Empty or Nothing names are never unique. Any failure is rethrown as
    ''' ReportEngineException.
    ''' </summary>
    Public Function ReportIsUnique(ByVal szName As String, _
                                   ByVal nReportID As Integer, _
                                   ByVal nReportGroupID As Integer, _
                                   ByVal szConnection As String) As Boolean

        Dim sbSQL As Text.StringBuilder
        Dim nItemsFound As Integer

        'For cases where a report needs to have a unique name and there are no
        'restrictions on the name, use this

        Try
            'Do not allow for a 0 length name as a unique name
            If szName Is Nothing OrElse szName.Length = 0 Then Return False

            sbSQL = New Text.StringBuilder
            sbSQL.Append("SELECT COUNT(1)")
            sbSQL.Append("  FROM Report")
            sbSQL.Append(" WHERE [Name] = ")
            sbSQL.Append(StringLiteral(szName))
            sbSQL.Append("   AND GroupID = ")
            sbSQL.Append(nReportGroupID)
            sbSQL.Append("   AND ReportID <> ")
            sbSQL.Append(nReportID)

            nItemsFound = Convert.ToInt32(ExecuteScalar(sbSQL.ToString, szConnection, 0))
            ReportIsUnique = (nItemsFound = 0)
        Catch err As Exception
            Throw New ReportEngineException(err)
        End Try

    End Function

    ''' <summary>
    ''' Returns Nothing unless the dialog ends with OK. ReportName is read before Close and Dispose.
    ''' </summary>
    Public Function ReportGetName(ByVal nReportGroupID As Integer, _
                                  ByVal szName As String, _
                                  ByVal szConnectionString As String) As String

        Dim frmG As frmReportName = New frmReportName(nReportGroupID, szName, _
                                                     szConnectionString)

        With frmG

            'Call the method with show
            If SetupModalDialog(frmG, False, Nothing) = DialogResult.OK Then
                'This value should be set when show is not used
                'The value does not exist at this point if close is called
                ReportGetName = .ReportName
            End If

            'Hide the form
            .Hide()
            .Close()
            .Dispose()

        End With

    End Function

    ''' <summary>
    ''' No field gives Null, or Valid when bNullIsValid is set. A non-pivot field is always Valid. A
    ''' pivot field with an empty or Nothing szPivotValue gives PivotNull. A numeric pivot must pass
    ''' IsNumeric, e.g. "12.5" is Valid and "abc" is PivotNonNumeric. Text pivots are not checked.
    ''' </summary>
    Public Function DatabaseFieldValid(ByVal objAField As CAvailableField, _
                                       ByVal szPivotValue As String, _
                                       Optional ByVal bNullIsValid As Boolean = False) _
                                       As GARMEREXDatabaseFieldValidConstants

        If objAField Is Nothing Then
            If bNullIsValid Then
                'Intent is for a parameter comparison where the field may be null
                Return GARMEREXDatabaseFieldValidConstants.Valid
            End If
            'No field exists, so invalid
            Return GARMEREXDatabaseFieldValidConstants.Null
        ElseIf Not objAField.PivotValue Then
            'Not a pivot, so a valid value here
            Return GARMEREXDatabaseFieldValidConstants.Valid
        ElseIf szPivotValue IsNot Nothing AndAlso Not (szPivotValue.Length = 0) Then
            'Check numeric data
            If objAField.PivotValueNumeric Then
                If IsNumeric(szPivotValue) Then
                    Return GARMEREXDatabaseFieldValidConstants.Valid
                Else
                    'Non-numeric
                    Return GARMEREXDatabaseFieldValidConstants.PivotNonNumeric
                End If
            Else
                'No checks for character type pivots here
                Return GARMEREXDatabaseFieldValidConstants.Valid
            End If
        Else
            'Check for 0 length or NULL
            Return GARMEREXDatabaseFieldValidConstants.PivotNull
        End If

    End Function

    ''' <summary>
    ''' Returns Nothing unless the property is named PivotValue, compared ignoring case, and the
    ''' field is a pivot.
    ''' </summary>
    Public Function GetDescriptionWithAvailableField(ByVal objProp As PropertyDescriptor, _
                                                     ByVal objAvailableField As CAvailableField) _
                                                     As String
        'From MemberDescriptor object

        'Used to display column names with the available field when displaying values

        If String.Compare(objProp.Name, "PivotValue", True) = 0 AndAlso _
                objAvailableField IsNot Nothing AndAlso objAvailableField.PivotValue Then _
                Return objAvailableField.PivotColumnName

    End Function

#End Region 'Functions - Misc

#Region "Functions - Treeview"

    ''' <summary>
    ''' Depth-first search from nodStart, itself included. It compares Tag.ToString with
    ''' objID.ToString ignoring case, so an integer ID 5 matches a Tag of 5 or "5". Returns the
    ''' first match, or Nothing. objID must not be Nothing.
    ''' </summary>
    Public Function TreeviewFindNode(ByVal tvGroup As TreeView, _
                                     ByVal objID As Object, _
                                     ByVal nodStart As TreeNode) As TreeNode

        If nodStart.Tag IsNot Nothing AndAlso _
                String.Compare(objID.ToString, nodStart.Tag.ToString, True) = 0 Then
            Return nodStart
        End If

        Return TreeviewFindNodeParent(tvGroup, nodStart, objID)

    End Function

    ''' <summary>
    ''' Each child is checked and then searched below before the next sibling. A match deep under an
    ''' earlier sibling therefore wins over a later sibling.
    ''' </summary>
    Private Function TreeviewFindNodeParent(ByVal tvGroup As TreeView, _
                                            ByVal objNodeParent As TreeNode, _
                                            ByVal objID As Object) As TreeNode

        For Each objNodeChild As TreeNode In objNodeParent.Nodes
            If objNodeChild.Tag IsNot Nothing AndAlso _
                    String.Compare(objID.ToString, objNodeChild.Tag.ToString, True) = 0 Then
                'Found the node
                Return objNodeChild
            End If
            'Keep searching
            TreeviewFindNodeParent = TreeviewFindNodeParent(tvGroup, objNodeChild, objID)
            If TreeviewFindNodeParent IsNot Nothing Then
                'Found the node in a child node
                Return TreeviewFindNodeParent
            End If
        Next

    End Function

#End Region 'Functions - Treeview

#Region "Subs - Treeview"

    ''' <summary>
    ''' Groups are attached in arrival order, so a parent must come before its children in
    ''' objReportGroups. Otherwise TreeviewFindNode returns Nothing for the parent and the insert
    ''' fails. SortOrder is an insert index among siblings already added, so the final order also
    ''' depends on arrival order.
    ''' </summary>
    Public Sub PopulateGroupsIntoTreeview(ByVal objReportGroups As CReportGroups, _
                                          ByVal tvGroup As TreeView)

        Dim objNode As TreeNode
        Dim objNodeParent As TreeNode
        Dim objNodeRoot As New TreeNode("Report Menu")
        Dim objRG As CReportGroup

        ' Paired with SetWaitCursor(False) at the end; the two calls must stay balanced.
        SetWaitCursor(True)

        With tvGroup
            .Nodes.Clear()
            .Nodes.Add(objNodeRoot)
        End With

        For Each objRG In objReportGroups
            objNode = New TreeNode(objRG.Name)
            objNode.Tag = objRG.ID
            objNode.ImageIndex = CInt(GARMEREXImageIndexes.FolderClosed)
            objNode.SelectedImageIndex = CInt(GARMEREXImageIndexes.FolderOpen)
            If objRG.ReportGroupIDParent > 0 Then
                'Locate the parent
                objNodeParent = TreeviewFindNode(tvGroup, objRG.ReportGroupIDParent, objNodeRoot)
                objNodeParent.Nodes.Insert(objRG.SortOrder, objNode)
            Else
                objNodeRoot.Nodes.Insert(objRG.SortOrder, objNode)
            End If
        Next

        'Expand 2 top levels
        tvGroup.Nodes(0).Expand()

        'Select the first node
        tvGroup.SelectedNode = tvGroup.Nodes(0)

        SetWaitCursor(False)

    End Sub

    ''' <summary>
    ''' Sorts objFolderParent.Items in place with CFavoritesSort, then rebuilds the node's children
    ''' from scratch, so repeat calls add no duplicates. With bShowReports False, reports are
    ''' skipped but subfolders are still walked. Tag is szKeyPrefix followed by the ID, e.g. "F" and
    ''' 12 give "F12".
    ''' </summary>
    Public Sub PopulateFavoritesFolders(ByVal szKeyPrefix As String, _
                                        ByVal objFolderParent As CFavoriteItemFolder, _
                                        ByVal objFolderNode As TreeNode, _
                                        Optional ByVal bShowReports As Boolean = False)

        Dim objNodeCurrent As TreeNode
        Dim objSort As CFavoritesSort = New CFavoritesSort
        Dim bIsFolder As Boolean

        objFolderParent.Items.Sort(objSort)
        objFolderNode.Nodes.Clear()

        For Each objFI As CFavoriteItem In objFolderParent.Items

            ' This is an exact type test, so a subclass of CFavoriteItemFolder is not treated as a
            ' folder. When bShowReports is True, every non-folder item is cast to
            ' CFavoriteItemReport, and any other item type throws InvalidCastException.
            bIsFolder = objFI.GetType Is GetType(CFavoriteItemFolder)

            'Show all reports as an option when building a report
            If bShowReports OrElse bIsFolder Then

                'Build node
                objNodeCurrent = New TreeNode(objFI.Name)
                objNodeCurrent.Tag = String.Format("{0}{1}", szKeyPrefix, objFI.ID)

                If bIsFolder Then

                    'Process folder and sub-folders
                    With CType(objFI, CFavoriteItemFolder)

                        'Set image
                        objNodeCurrent.ImageIndex = CInt(GARMEREXImageIndexes.FolderClosed)
                        objNodeCurrent.SelectedImageIndex = CInt(GARMEREXImageIndexes.FolderOpen)

                        objFolderNode.Nodes.Add(objNodeCurrent)

                        'Process children
                        PopulateFavoritesFolders(szKeyPrefix, CType(objFI, CFavoriteItemFolder), _
                                objNodeCurrent, bShowReports)

                    End With
                Else

                    With CType(objFI, CFavoriteItemReport)

                        'Set image
                        If .Report.Static Then
                            objNodeCurrent.ImageIndex = CInt(GARMEREXImageIndexes.ReportHardCode)
                            objNodeCurrent.SelectedImageIndex = CInt(GARMEREXImageIndexes.ReportHardCode)
                        ElseIf .Report.ReadOnly Then
                            objNodeCurrent.ImageIndex = CInt(GARMEREXImageIndexes.ReportReadOnly)
                            objNodeCurrent.SelectedImageIndex = CInt(GARMEREXImageIndexes.ReportReadOnly)
                        Else
                            objNodeCurrent.ImageIndex = CInt(GARMEREXImageIndexes.ReportCustom)
                            objNodeCurrent.SelectedImageIndex = CInt(GARMEREXImageIndexes.ReportCustom)
                        End If

                        objFolderNode.Nodes.Add(objNodeCurrent)

                    End With
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Searches only the top-level nodes for a Tag equal to szKeyPrefix followed by nRootID,
    ''' ignoring case. A match is reused and its children rebuilt; otherwise a new node named
    ''' szRootName is appended. Returns the node either way.
    ''' </summary>
    Public Function PopulateFavorites(ByVal tvGroup As TreeView, _
                                      ByVal objFavoritesRoot As CFavoriteItemFolder, _
                                      ByVal szKeyPrefix As String, _
                                      ByVal szRootName As String, _
                                      ByVal nRootID As Integer, _
                                      Optional ByVal bShowReports As Boolean = False) _
                                      As TreeNode

        ' Build the favorites subnode and reload favorites

        Dim objFolderRoot As TreeNode
        Dim szKeyMe As String

        SetWaitCursor(True)

        szKeyMe = String.Format("{0}{1}", szKeyPrefix, nRootID)

        'Not using function here because requested node may be at a level 
        'with children
        For Each objNode As TreeNode In tvGroup.Nodes
            If objNode.Tag IsNot Nothing AndAlso _
                    String.Compare(objNode.Tag.ToString, szKeyMe, True) = 0 Then
                objFolderRoot = objNode
                Exit For
            End If
        Next

        If objFolderRoot Is Nothing Then
            'Build node for ghost storage if not available
            objFolderRoot = New TreeNode(szRootName)
            tvGroup.Nodes.Add(objFolderRoot)
        End If

        'Set node values for reset and for new node
        objFolderRoot.Tag = szKeyMe
        objFolderRoot.ImageIndex = CInt(GARMEREXImageIndexes.FolderClosed)
        objFolderRoot.SelectedImageIndex = CInt(GARMEREXImageIndexes.FolderOpen)

        PopulateFavoritesFolders(szKeyPrefix, objFavoritesRoot, objFolderRoot, _
                bShowReports)

        SetWaitCursor(False)

        Return objFolderRoot

    End Function

#End Region 'Subs - Treeview

#Region "Functions - DB Fields in Table"

    ''' <summary>
    ''' Opens its own connection to read column metadata for table Report; the restriction array is
    ''' catalog, schema, table. Returns True only if a FromTemplate column is listed. Returns False
    ''' when the table has no columns or doesn't exist.
    ''' </summary>
    Public Function ReportTrackingFieldsExist(ByVal szConnectionString As String) As Boolean

        Dim objDT As DataTable
        Dim objConnection As OleDbConnection
        Dim objRows() As DataRow

        'Bypass OLEDB call here limiting it to actual find of value in collection
        ' and use the OleDbConnection object explicitly for this purpose
        ' rather than use Optimize to bypass the OLEDB call which is unnecessary
        ' code for this find anyway

        objConnection = New OleDbConnection(szConnectionString)
        objConnection.Open()
        'Optimize uses OffOn, but that turns into an OLEDB call in I/O
        'Need no call here since connection is open and a one time only
        ' for a given report controller
        objDT = objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, _
                New Object() {Nothing, Nothing, "Report"})
        objConnection.Close()
        objConnection = Nothing

        If objDT IsNot Nothing AndAlso Not (objDT.Rows.Count = 0) Then
            ' DataTable.Select compares strings ignoring case by default, so a column named
            ' fromtemplate would also match.
            objRows = objDT.Select("COLUMN_NAME = 'FromTemplate'")
            If objRows Is Nothing OrElse objRows.Length <= 0 Then Return False
            Return True
        Else
            'Should never make it here
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same check as ReportTrackingFieldsExist, for column DataType in table AvailableFields.
    ''' </summary>
    Public Function ReportDataTypeFieldExists(ByVal szConnectionString As String) As Boolean

        Dim objDT As DataTable
        Dim objConnection As OleDbConnection
        Dim objRows() As DataRow

        'Bypass OLEDB call here limiting it to actual find of value in collection
        ' and use the OleDbConnection object explicitly for this purpose
        ' rather than use Optimize to bypass the OLEDB call which is unnecessary
        ' code for this find anyway

        objConnection = New OleDbConnection(szConnectionString)
        objConnection.Open()
        'Optimize uses OffOn, but that turns into an OLEDB call in I/O
        'Need no call here since connection is open and a one time only
        ' for a given report controller
        objDT = objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, _
                New Object() {Nothing, Nothing, "AvailableFields"})
        objConnection.Close()
        objConnection = Nothing

        If objDT IsNot Nothing AndAlso Not (objDT.Rows.Count = 0) Then
            objRows = objDT.Select("COLUMN_NAME = 'DataType'")
            If objRows Is Nothing OrElse objRows.Length <= 0 Then Return False
            Return True
        Else
            'Should never make it here
            Return False
        End If

    End Function

    ''' <summary>
    ''' Same check as ReportTrackingFieldsExist, for column RTF in table ReportSectionField.
    ''' </summary>
    Public Function ReportRTFExists(ByVal szConnectionString As String) As Boolean

        Dim objDT As DataTable
        Dim objConnection As OleDbConnection
        Dim objRows() As DataRow

        'Bypass OLEDB call here limiting it to actual find of value in collection
        ' and use the OleDbConnection object explicitly for this purpose
        ' rather than use Optimize to bypass the OLEDB call which is unnecessary
        ' code for this find anyway

        objConnection = New OleDbConnection(szConnectionString)
        objConnection.Open()
        'Optimize uses OffOn, but that turns into an OLEDB call in I/O
        'Need no call here since connection is open and a one time only
        ' for a given report controller
        objDT = objConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, _
                New Object() {Nothing, Nothing, "ReportSectionField"})
        objConnection.Close()
        objConnection = Nothing

        If objDT IsNot Nothing AndAlso Not (objDT.Rows.Count = 0) Then
            objRows = objDT.Select("COLUMN_NAME = 'RTF'")
            If objRows Is Nothing OrElse objRows.Length <= 0 Then Return False
            Return True
        Else
            'Should never make it here
            Return False
        End If

    End Function

#End Region 'Functions - DB Fields in Table

#Region "Functions - Formatting"

    ''' <summary>
    ''' Format enum values are grouped in blocks of 10000 per data type: data type N owns N*10000
    ''' through N*10000+9999. General is always offered, and Custom is offered for every type except
    ''' Fixed and String. With no field, only General is returned. Enum.GetValues returns one entry
    ''' per name, so aliased values would repeat; the Contains check keeps each value once.
    ''' </summary>
    Public Function FormatListingByDatatype(ByVal objAvailableField As CAvailableField) As ArrayList

        'Every enum value for formats is arranged such that ten thousand values for a
        ' particular data type is set aside in the enum or other allowable values
        ' from the typecast of the data type.  This works aside from the
        'General format value which is added explicitly and the Fixed and String data
        ' types do not match a standard allocation scheme numerically

        Dim listValues As ArrayList = New ArrayList
        Dim nBeginValue As Integer
        Dim nEndValue As Integer
        Dim bIsValid As Boolean

        'Evaluate if an item and available field object exist
        If objAvailableField IsNot Nothing Then

            'Create legal range of enumeration values
            nBeginValue = CInt(objAvailableField.DataType) * 10000
            ' For data type 3 the range is 30000 through 39999.
            nEndValue = ((CInt(objAvailableField.DataType) + 1) * 10000) - 1

            'Check for legal enumeration values
            For Each obj As ReportFormats In [Enum].GetValues(GetType(ReportFormats))

                'Convert the enumeration value to the correct datatype
                Dim nValue As Integer = CInt(obj)

                'Whether or not to add this value to the arraylist
                bIsValid = False

                'Check the enumeration value against the range of possible values for this datatype
                If nValue >= nBeginValue AndAlso nValue <= nEndValue Then
                    bIsValid = True
                ElseIf obj = ReportFormats.General Then
                    bIsValid = True
                ElseIf obj = ReportFormats.Custom Then
                    'Not valid to add Custom to the listing for Fixed or String data
                    Select Case objAvailableField.DataType
                        Case ReportDataTypes.Fixed, ReportDataTypes.String
                            'Falls through below
                        Case Else
                            bIsValid = True
                    End Select
                End If

                'Add to the arraylist if this enum value is within the range of this datatype
                If bIsValid AndAlso Not listValues.Contains(obj) Then listValues.Add(obj)

            Next

        Else
            'Default to General if no field specified
            listValues.Add(ReportFormats.General)
        End If

        Return listValues

    End Function

    ''' <summary>
    ''' Returns Nothing for General, and for any format that doesn't belong to the field's data
    ''' type; the value is then left unformatted. Custom returns szCustomFormat as given without
    ''' reading objField. Every other format reads objField.DataType, so objField must be set.
    ''' </summary>
    Public Function FormatStringFromField(ByVal objField As CAvailableField, _
                                          ByVal nFormat As ReportFormats, _
                                          ByVal nDecimalPlaces As Integer, _
                                          ByVal szCustomFormat As String) As String

        'General is the default
        FormatStringFromField = Nothing

        If nFormat = ReportFormats.Custom Then
            'Just use the custom format
            FormatStringFromField = szCustomFormat
        Else
            Select Case objField.DataType

                Case ReportDataTypes.Boolean
                    Select Case nFormat
                        Case ReportFormats.BooleanOffOn
                            'Off;On
                            FormatStringFromField = "Off;On"
                        Case ReportFormats.BooleanFalseTrue
                            'False;True
                            FormatStringFromField = "False;True"
                        Case ReportFormats.BooleanNoYes
                            'No;Yes
                            FormatStringFromField = "No;Yes"
                        Case ReportFormats.BooleanAmPro
                            '(a); 
                            FormatStringFromField = "(a); "
                    End Select

                Case ReportDataTypes.Date
                    Select Case nFormat

                        Case ReportFormats.DateLongDate

                            FormatStringFromField = "dddd, MMMM d, yyyy"

                        Case ReportFormats.DateLongDateNoYear

                            FormatStringFromField = "dddd, MMMM d"

                        Case ReportFormats.DateLongDateNoYearShort

                            FormatStringFromField = "ddd, MMM d"

                        Case ReportFormats.DateLongDateShort

                            FormatStringFromField = "ddd, MMM d, yyyy"

                        Case ReportFormats.DateMediumDate4

                            FormatStringFromField = "MMMM d, yyyy"

                        Case ReportFormats.DateMediumDate4Short

                            FormatStringFromField = "MMM d, yyyy"

                        Case ReportFormats.DateMediumDateNoYear

                            FormatStringFromField = "MMMM d"

                        Case ReportFormats.DateMediumDateNoYearShort

                            FormatStringFromField = "MMM d"

                        Case ReportFormats.DateShortDate0

                            FormatStringFromField = "MM/dd"

                        Case ReportFormats.DateShortDate0_1

                            FormatStringFromField = "M/d"

                        Case ReportFormats.DateShortDate2

                            FormatStringFromField = "MM/dd/yy"

                        Case ReportFormats.DateShortDate2_1

                            FormatStringFromField = "M/d/yy"

                        Case ReportFormats.DateShortDate4

                            FormatStringFromField = "MM/dd/yyyy"

                        Case ReportFormats.DateShortDate4_1

                            FormatStringFromField = "M/d/yyyy"

                    End Select


                Case ReportDataTypes.Decimal, ReportDataTypes.Integer

                    Dim szDecimalPlaces As String

                    'Fix the decimal place part of the number format string in case
                    'this is a decimal data type
                    If nDecimalPlaces > 0 AndAlso objField.DataType = ReportDataTypes.Decimal Then
                        ' Only Decimal fields get a fraction part: 2 places gives ".00", so
                        ' WithCommas becomes "#,##0.00". For Integer fields, or for 0 or fewer
                        ' places, szDecimalPlaces stays Nothing and String.Format inserts nothing.
                        szDecimalPlaces = String.Format(".{0}", New String("0"c, nDecimalPlaces))
                    End If
                    'Was givena blank value before if nothing selected
                    Select Case nFormat

                        Case ReportFormats.DecimalPlusMinus, ReportFormats.IntegerPlusMinus

                            ' The three sections are positive;negative;zero. With 2 places, 1.5
                            ' shows "+1.50", -1.5 shows "-1.50" and zero shows "0.00".
                            FormatStringFromField = String.Format("+0{0};-0{0};0{0}", szDecimalPlaces)

                        Case ReportFormats.DecimalPlusMinusEven, ReportFormats.IntegerPlusMinusEven

                            ' As above, but zero prints the literal text Even.
                            FormatStringFromField = String.Format("+0{0};-0{0};Even", szDecimalPlaces)

                        Case ReportFormats.DecimalWithCommas, ReportFormats.IntegerWithCommas

                            FormatStringFromField = String.Format("#,##0{0}", szDecimalPlaces)

                        Case ReportFormats.DecimalWithoutCommas, ReportFormats.IntegerWithoutCommas

                            FormatStringFromField = String.Format("#0{0}", szDecimalPlaces)

                        Case ReportFormats.DecimalCurrency, _
                                ReportFormats.IntegerCurrency

                            ' The standard currency format uses the current culture's symbol and
                            ' decimal count. nDecimalPlaces is ignored here and in C0, which shows
                            ' no fractional digits.
                            FormatStringFromField = "C"

                        Case ReportFormats.DecimalCurrencyWhole, _
                                ReportFormats.IntegerCurrencyWhole

                            'Need this to avoid a problem with currency and decimal places
                            'Simpler method than formatting a number
                            FormatStringFromField = "C0"

                    End Select

                Case ReportDataTypes.Phone

                    Select Case nFormat

                        Case ReportFormats.PhoneLongFormat12

                            'The String.Format calls are used to be language 
                            'independent of the "-"
                            FormatStringFromField = String.Format("000-000-0000")

                        Case ReportFormats.PhoneLongFormat14

                            'The String.Format calls are used to be language 
                            'independent of the "()"
                            FormatStringFromField = String.Format("(000) 000-0000")

                        Case ReportFormats.PhoneShortFormat

                            'The String.Format calls are used to be language 
                            'independent of the "-"
                            FormatStringFromField = "000-0000"

                    End Select

                Case ReportDataTypes.ZipCodes

                    'Default general format
                    Select Case nFormat

                        Case ReportFormats.ZipCode

                            ' The custom numeric pattern pads with leading zeros, e.g. 501 gives
                            ' "00501".
                            FormatStringFromField = "00000"

                        Case ReportFormats.ZipCodePlus4

                            FormatStringFromField = "00000-0000"

                    End Select

                Case ReportDataTypes.GARMEREXNumber

                    'Default general format
                    Select Case nFormat

                        Case ReportFormats.GARMEREXNumber

                            ' Pads to seven digits. The dashed form puts the dash after the fourth
                            ' digit, e.g. 1234567 gives "1234-567".
                            FormatStringFromField = "0000000"

                        Case ReportFormats.GARMEREXNumberDash

                            FormatStringFromField = "0000-000"

                    End Select

                Case ReportDataTypes.Time

                    Select Case nFormat

                        ' Capital H is 24-hour; lowercase h in the cases below is 12-hour.
                        Case ReportFormats.TimeH24MM

                            FormatStringFromField = "H:mm"

                        Case ReportFormats.TimeHH24MM

                            FormatStringFromField = "HH:mm"

                        Case ReportFormats.TimeHHMM

                            FormatStringFromField = "hh:mm"

                        Case ReportFormats.TimeHHMMAMPM

                            FormatStringFromField = "hh:mm tt"

                        Case ReportFormats.TimeHMM

                            FormatStringFromField = "h:mm"

                        Case ReportFormats.TimeHMMAMPM

                            FormatStringFromField = "h:mm tt"

                        Case ReportFormats.TimeHHMMAP

                            ' A single t gives only the first character of the culture's AM/PM
                            ' designator.
                            FormatStringFromField = "hh:mm t"

                        Case ReportFormats.TimeHMMAP

                            FormatStringFromField = "h:mm t"

                    End Select

            End Select

        End If

    End Function

#End Region 'Functions - Formatting

#Region "Functions - XML"

    ''' <summary>
    ''' Reverses REWriteXML. Only strings that contain Chr(1) are touched. In those, every Chr(1)
    ''' and Chr(2) anywhere in the value is removed, not only the outer pair.
    ''' </summary>
    Public Function REReadXML(ByVal objStream As Stream, _
                            ByVal nMode As XmlReadMode) As DataSet

        REReadXML = New DataSet
        REReadXML.ReadXml(objStream, nMode)

        ' This runs after ReadXml, so the assignments below change rows already loaded. A value
        ' holding Chr(2) but no Chr(1) keeps its Chr(2).
        For Each dt As DataTable In REReadXML.Tables
            For Each dr As DataRow In dt.Rows
                For Each dc As DataColumn In dt.Columns
                    'Items had to be padded to ensure that spaces went through
                    'Export, FirstChoice, etc. and back into the program
                    'Removing spaces CAN ALSO take place here if only two spaces
                    'are identified for that purpose
                    If dc.DataType Is GetType(String) And Not (dr.IsNull(dc.ColumnName)) Then
                        'Get string to variable
                        Dim szData As String = CStr(dr(dc.ColumnName))
                        'Only alter if both begin and end spaces are identified
                        If szData.IndexOf(mc_szSpaceFixStart) >= 0 Then
                            'Remove spaces from start and end if there are TWO
                            'spaces present
                            szData = szData.Replace(mc_szSpaceFixStart, Nothing).Replace(mc_szSpaceFixEnd, Nothing)
                            'Restore the item
                            dr(dc.ColumnName) = szData
                        End If
                    End If
                Next
            Next
        Next

    End Function

    ''' <summary>
    ''' Strings with leading or trailing whitespace are wrapped in Chr(1) and Chr(2) before writing,
    ''' so the edges survive the round trip. REReadXML strips the markers again. The rows of the
    ''' DataSet passed in are changed in place, e.g. " Par 3" becomes Chr(1) &amp; " Par 3" &amp;
    ''' Chr(2).
    ''' </summary>
    Public Sub REWriteXML(ByVal ds As DataSet, ByVal objStream As Stream, _
                            ByVal nMode As XmlWriteMode)

        For Each dt As DataTable In ds.Tables
            For Each dr As DataRow In dt.Rows
                ' Trim removes all Unicode whitespace, so a value ending in a tab or line break is
                ' wrapped too, and so is a value made only of spaces. DBNull values and non-string
                ' columns are left alone.
                For Each dc As DataColumn In dt.Columns
                    'Options may have begin and end spaces - add identifier
                    'characters to the fields so that they are identifiable
                    'when reading data in from XML and they can be removed
                    'without removing ALL spaces
                    If dc.DataType Is GetType(String) And Not (dr.IsNull(dc.ColumnName)) Then
                        'Get string to variable
                        Dim szData As String = CStr(dr(dc.ColumnName))
                        'Only alter if this is different from a Trim, i.e. there
                        'are spaces at the beginning or end (after XML read, these
                        'will be removed automatically, but we want to keep them
                        If szData.Trim.Length <> szData.Length Then
                            'Add the identifiers at the beginning and end
                            szData = String.Format("{0}{1}{2}", _
                                    mc_szSpaceFixStart, szData, mc_szSpaceFixEnd)
                            'Restore the item
                            dr(dc.ColumnName) = szData
                        End If
                    End If
                Next
            Next
        Next

        ' This write runs only after every row is wrapped. The DataSet is not restored afterwards,
        ' so a caller that keeps using it sees the markers.
        ds.WriteXml(objStream, nMode)

    End Sub

#End Region 'Functions - XML

#Region "Subs - Misc"

    ''' <summary>
    ''' Nested on/off calls share one module-wide counter. Every call with True needs exactly one
    ''' call with False. The cursor goes back to Default only when the count drops to zero, e.g. on,
    ''' on, off still leaves the wait cursor up.
    ''' </summary>
    Public Sub SetWaitCursor(ByVal bOn As Boolean)

        'Sets and releases the wait cursor so that nested calls to Cursor.Current
        ' do not reset the cursor when the nested function completes
        '   Limitations: Does not work in a threaded environment where true setting
        ' cursors are called by two forms at the same time from different threads

        If bOn Then
            'Set the wait cursor
            Cursor.Current = Cursors.WaitCursor
            'Increment counter
            mvar_nSetWaitCursor += 1
        Else
            'Decrement counter
            mvar_nSetWaitCursor -= 1
            'If zero, reset the cursor
            If mvar_nSetWaitCursor <= 0 Then
                ' Extra calls with False clamp the count at zero, so a later True/False pair still
                ' restores the cursor.
                mvar_nSetWaitCursor = 0
                Cursor.Current = Cursors.Default
            End If
        End If

    End Sub

#End Region 'Subs - Misc

End Module
