' Runs a report menu form: a tree on the left holds a favorites branch and the engine's report
' groups, and a FlexGrid on the right lists the reports or favorite entries of the selected node.
' Each tree node's Tag string (a prefix plus an ID) is the shared state that the selection helpers
' decode to find the current group, folder and report. A tree selection rebuilds the grid through
' PopulateReports, and each grid row change goes through ReportIndexChanged, which sets the
' context menu, the overridable button hooks and the preview through SetupImage. SetupForm must
' give the form an engine before Load runs PopulateScreen, which reads m_objEngine. m_bLoading,
' m_bLoadPicture and m_bResizing hold back preview rendering while the screen is rebuilt or
' resized.
Imports C1.Win.C1FlexGrid
Imports System.IO
Imports System.Reflection
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports GARMEREX.Common
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.FlexGrid

Public Class frmReportMenuBase

    ''' <summary>
    ''' Enum values are used directly as grid column indexes, so their order must match mc_nCols (7)
    ''' and the layout in SetupGrid. ReportID is a hidden key column that FindItem and the selection
    ''' helpers read back.
    ''' </summary>
    Private Enum GARMEREXGridColumns
        ReportID
        Icon
        Name
        LastRun
        Modified
        ReportGroup
        ReportName
    End Enum
    ''' <summary>
    ''' Values are used as indexes into imgReportMenu for both the tree folder icons and the grid's
    ''' icon column, so they must follow the order of the images in that list.
    ''' </summary>
    Private Enum GARMEREXImageIndexes
        FolderClosed
        FolderOpen
        ReportCustom
        ReportHardCode
        ReportReadOnly
    End Enum

    ''' <summary>
    ''' True while SetupForm or PopulateScreen rebuild the screen. While it is set, SetupImage does
    ''' nothing and the expand/collapse handlers do not save the favorites state.
    ''' </summary>
    Private m_bLoading As Boolean = False

    ''' <summary>
    ''' Assigned by SetupForm and Nothing until then. It supplies report groups, favorites, logos
    ''' and the application name used as the message box caption.
    ''' </summary>
    Protected m_objEngine As CReportEngine
    ''' <summary>
    ''' Loaded in the constructor. Its ShowPreview flag decides whether the preview panel is shown
    ''' and which optional grid columns are visible, and it is saved when toggled from the context
    ''' menu.
    ''' </summary>
    Private m_objSettings As ReportMenuSettings

    ''' <summary>
    ''' Set on each form size change and cleared by AppIdle, so the preview is rebuilt once when the
    ''' application goes idle and not on every step of a resize.
    ''' </summary>
    Private m_bResizing As Boolean = False
    ''' <summary>
    ''' Cleared by tvGroup_AfterSelect while the grid is being refilled, so SetupImage does not
    ''' render a preview for the interim first row. Its Finally block sets it again.
    ''' </summary>
    Private m_bLoadPicture As Boolean = True
    ''' <summary>
    ''' Prefixes stored in tree node tags and followed by an ID, such as "RPT12" for group 12 or
    ''' "FAV0" for the favorites root. Helpers test the prefix with StartsWith and parse the rest as
    ''' the ID.
    ''' </summary>
    Private Const mc_szKeyFavorites As String = "FAV"
    Private Const mc_szKeyRG As String = "RPT"
    Private Const mc_nFavoritesRoot As Integer = 0
    ''' <summary>
    ''' Used both as the favorites root caption passed to PopulateFavorites and as the INI section
    ''' that records whether that root is expanded.
    ''' </summary>
    Private Const mc_szFavorites As String = "Favorites"

    ''' <summary>
    ''' Must equal the number of members of GARMEREXGridColumns.
    ''' </summary>
    Private Const mc_nCols As Integer = 7


#Region "Stuff different on Notes and Web"
    ''' <summary>
    ''' Returns Nothing when there is no report or the target area has no size, such as a picture
    ''' box of width 0. In that case the picture box stays empty and the report is never asked to
    ''' render.
    ''' </summary>
    Protected Overridable Function Preview(ByVal objRpt As CReport, ByVal nWidth As Integer, ByVal nHeight As Integer) As Bitmap
        If Not objRpt Is Nothing AndAlso nWidth > 0 AndAlso nHeight > 0 Then
            Return objRpt.RunReportPreview(nWidth, nHeight)
        End If
    End Function

    ''' <summary>
    ''' This hook and the ones below are empty here. They are called from SetupForm, SetLogo,
    ''' ReportIndexChanged and tvGroup_AfterSelect next to the matching context menu changes, so an
    ''' override receives the same visible or enabled state.
    ''' </summary>
    Protected Overridable Sub SetLogoText(ByVal szText As String)

    End Sub

    Protected Overridable Sub FavoritesVisible(ByVal bVisible As Boolean)

    End Sub

    Protected Overridable Sub FavoritesManageVisible(ByVal bVisible As Boolean)

    End Sub

    Protected Overridable Sub EditEnabled(ByVal bEnabled As Boolean)

    End Sub

    Protected Overridable Sub CopyEnabled(ByVal bEnabled As Boolean)

    End Sub

    Protected Overridable Sub DeleteEnabled(ByVal bEnabled As Boolean)

    End Sub

    Protected Overridable Sub FavoritesEnabled(ByVal bEnabled As Boolean)

    End Sub

    Protected Overridable Sub DesignEnabled(ByVal bEnabled As Boolean)

    End Sub


#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Creates a new report in the selected report group. If a non-static report is selected, the
    ''' user can base the new one on a clone (Yes), start from the group's designer (No) or abort
    ''' (Cancel). A clone is kept only when its EditReport call returns True, and the result is then
    ''' appended as a grid row and selected.
    ''' </summary>
    Public Sub DesignReport()
        'must have a report group
        Dim objRPT As CReport
        Dim objRG As CReportGroup
        Dim objNew As CReport
        Dim nNewRow As Integer

        If ReportGroupSelected() Then
            objRG = GetSelectedReportGroup()
            objRPT = GetSelectedReport()

            If Not objRG Is Nothing AndAlso Not objRPT Is Nothing AndAlso Not objRPT.Static Then
                ' MessageBox.Show returns a DialogResult; its Yes, No and Cancel values are
                ' numerically equal to the MsgBoxResult members, so these cases match.
                Select Case MessageBox.Show("Would you like to use the selected report as a template for this new report ?", _
                            m_objEngine.ApplicationName, MessageBoxButtons.YesNoCancel)
                    Case MsgBoxResult.Yes
                        objRPT = objRPT.Clone()
                    Case MsgBoxResult.No
                        objRPT = Nothing
                    Case MsgBoxResult.Cancel
                        Exit Sub
                End Select
            End If
            If Not objRPT Is Nothing Then
                If objRPT.EditReport Then
                    objNew = objRPT
                End If
            Else
                ' With no template, the group creates the report itself; if that returns Nothing,
                ' the grid is left unchanged.
                objNew = objRG.DesignReport()
            End If

            If Not objNew Is Nothing Then
                ' The row is appended without re-sorting, so the new report stays at the bottom
                ' until the group is loaded again.
                nNewRow = PopulateReportsRow(objNew)
                grdReport.Row = nNewRow
                ' The first report of an empty group lands on the row the grid already stands on,
                ' which raises no AfterRowColChange (as in CopyReport), so the buttons are refreshed here.
                If nNewRow = grdReport.Rows.Fixed Then ReportIndexChanged()
            End If
        End If
    End Sub

    ''' <summary>
    ''' In group view this removes the report from its parent group; in favorites view it removes
    ''' only the favorite entry. A read-only report can still be un-favorited, hence the OrElse.
    ''' Afterwards DeleteGridItem drops the row holding the removed ID.
    ''' </summary>
    Public Sub DeleteReport()
        Dim objRPT As CReport
        Dim bDelete As Boolean
        Dim nID As Integer

        objRPT = GetSelectedReport()
        If Not objRPT Is Nothing Then
            If Not objRPT.ReadOnly OrElse FavoritesReportGroupSelected() Then
                If ReportGroupSelected() Then
                    'report group selected
                    If MessageBox.Show("Would you like to delete this report?", m_objEngine.ApplicationName, _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
                        Dim objRG As CReportGroup
                        objRG = objRPT.Parent
                        ' In group view the grid's key column holds report IDs, and in favorites
                        ' view it holds favorite IDs. Each branch therefore captures the ID that
                        ' DeleteGridItem will search for.
                        nID = objRPT.ID
                        objRG.Reports.Remove(nID)
                        bDelete = True
                    End If
                Else
                    'favorite selected
                    If MessageBox.Show("Would you like to delete this favorite?  Deleting the favorite will not delete the underlying report.", _
                        m_objEngine.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
                        Dim objFolder As CFavoriteItemFolder
                        Dim objFav As CFavoriteItemReport
                        objFolder = GetSelectedFavoritesFolder()
                        objFav = GetSelectedFavorite()
                        nID = objFav.ID
                        objFolder.Items.Remove(nID)
                        bDelete = True
                    End If
                End If
                If bDelete Then
                    DeleteGridItem(nID)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the selected report, then moves the tree to the copy's parent group, which may differ
    ''' from the current one. That group is reloaded so the copy appears in sorted order, and the
    ''' copy's row is selected.
    ''' </summary>
    Public Sub CopyReport()
        Dim objRPT As CReport

        If ReportGroupSelected() Then
            objRPT = GetSelectedReport()
            If Not objRPT Is Nothing Then
                Dim objNew As CReport
                objNew = objRPT.Copy
                If Not objNew Is Nothing Then
                    Dim nDest As Integer

                    ' The search starts at the last top-level node, which PopulateScreen adds
                    ' after the favorites root via PopulateReportGroups, so the group is looked
                    ' for under the report menu root.
                    tvGroup.SelectedNode = TreeviewFindNode(tvGroup, ReportGroupKey(objNew.Parent.ID), tvGroup.Nodes(tvGroup.Nodes.Count - 1))
                    tvGroup.SelectedNode.EnsureVisible()

                    PopulateReports(objNew.Parent)
                    nDest = FindItem(objNew.ID)
                    ' FindItem returns -1 when the ID is not in the grid; the bounds check keeps
                    ' Row inside the data rows.
                    If nDest >= grdReport.Rows.Fixed AndAlso nDest < grdReport.Rows.Count Then
                        grdReport.Row = nDest
                        ' With one header row and one data row, Rows.Count - 1 = 1 = Rows.Fixed.
                        ' PopulateReports has already set Row to 1, so assigning 1 again raises no
                        ' change event.
                        If nDest = grdReport.Rows.Fixed AndAlso grdReport.Rows.Count - 1 = grdReport.Rows.Fixed Then
                            'run change on first row change event here..
                            ReportIndexChanged()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor for the selected report unless it is read-only, and writes the new name
    ''' back to the grid when the editor returns True. In group view the matching row's Modified
    ''' cell is also updated. Either way the preview and detail labels are then refreshed.
    ''' </summary>
    Public Sub EditReport()
        Dim objRPT As CReport
        Dim nIndex As Integer

        objRPT = GetSelectedReport()
        If Not objRPT Is Nothing AndAlso Not objRPT.ReadOnly AndAlso objRPT.EditReport Then
            If FavoritesReportGroupSelected() Then
                ' Column 6 is GARMEREXGridColumns.ReportName. In the favorites view, the edited
                ' report's name goes into the Report column and the favorite's own name is left as
                ' it was.
                grdReport.Item(grdReport.Row, 6) = objRPT.Name
            Else
                nIndex = FindItem(objRPT.ID)
                If nIndex >= grdReport.Rows.Fixed Then
                    grdReport.Item(nIndex, GARMEREXGridColumns.Name) = objRPT.Name
                    ' The fixed date literal marks a report that has never been updated; in that
                    ' case the cell keeps its current value.
                    If objRPT.UpdatedDate <> #1/1/1900# Then
                        grdReport.Item(nIndex, GARMEREXGridColumns.Modified) = objRPT.UpdatedDate
                    End If
                End If
            End If
            SetupImage()
        End If
    End Sub

    ''' <summary>
    ''' Updates the caption only when the logo editor returns True; three logos, for example, give
    ''' "Logos (3)".
    ''' </summary>
    Public Sub SetLogo()
        If m_objEngine.Logos.Edit Then
            SetLogoText(String.Format("Logos ({0})", m_objEngine.Logos.Count))
        End If
    End Sub

    ''' <summary>
    ''' Does nothing in the designer or without an engine. SetupView runs before m_objEngine is
    ''' assigned, which works because m_bLoading is already True and its SetupImage call returns at
    ''' once. Without favorites, the favorites controls are hidden and the size handler is called
    ''' directly to adjust the layout.
    ''' </summary>
    Public Sub SetupForm(ByVal objEngine As CReportEngine)
        If Not Me.DesignMode AndAlso Not objEngine Is Nothing Then
            m_bLoading = True
            SetupView()

            m_objEngine = objEngine
            SetLogoText(String.Format("Logos ({0})", m_objEngine.Logos.Count))
            tvGroup.Scrollable = True

            If m_objEngine.Favorites Is Nothing Then
                FavoritesVisible(False)
                FavoritesManageVisible(False)
                FormSizeChanged(Me, Nothing)
            End If

            ' The grid layout here depends only on whether favorites exist. PopulateReports resets
            ' it again for whichever node is selected later.
            SetupGrid(Not m_objEngine.Favorites Is Nothing)

            ' The handler is attached to a static event, so it keeps a reference to this form
            ' until frmReportMenuBase_Closing removes it.
            AddHandler Application.Idle, AddressOf AppIdle

            m_bLoading = False
        End If
    End Sub

    ''' <summary>
    ''' Idle fires repeatedly. The flag limits the preview rebuild to once per burst of resizing,
    ''' and only while the preview is shown.
    ''' </summary>
    Private Sub AppIdle(ByVal sender As Object, ByVal e As System.EventArgs)
        If m_bResizing Then
            m_bResizing = False
            If m_objSettings.ShowPreview Then
                SetupImage()
            End If
        End If
    End Sub


#End Region

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Settings are loaded here, before SetupForm, because SetupForm's SetupView and SetupGrid
        ' read m_objSettings.
        m_objSettings = ReportMenuSettings.Load()

    End Sub

#Region "CloseButton"
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
#End Region

    ''' <summary>
    ''' Builds a "Report Menu" root node and one node per group, tagged with the group prefix and
    ''' ID. A child group is inserted under its parent's node, so a parent group must come before
    ''' its children in the collection.
    ''' </summary>
    Private Sub PopulateReportGroups()
        If Not Me.DesignMode Then

            Dim objTNParent As TreeNode
            Dim objTNFound As TreeNode
            Dim objTN As TreeNode

            Dim objRGs As CReportGroups
            Dim objRG As CReportGroup


            SetWaitCursor(True)

            ' The root node gets no Tag, so it counts as neither a group nor favorites. Selecting
            ' it leaves an empty grid with its actions disabled.
            objTN = New TreeNode("Report Menu")

            objRGs = m_objEngine.ReportGroups
            objTN.ImageIndex = GARMEREXImageIndexes.FolderClosed
            objTN.SelectedImageIndex = GARMEREXImageIndexes.FolderOpen


            tvGroup.Nodes.Add(objTN)

            For Each objRG In objRGs
                objTNParent = New TreeNode(objRG.Name)

                objTNParent.Tag = ReportGroupKey(objRG.ID)

                objTNParent.ImageIndex = GARMEREXImageIndexes.FolderClosed
                objTNParent.SelectedImageIndex = GARMEREXImageIndexes.FolderOpen

                If objRG.ReportGroupIDParent > 0 Then
                    objTNFound = TreeviewFindNode(tvGroup, ReportGroupKey(objRG.ReportGroupIDParent), objTN)
                    ' SortOrder sets the node's position among its siblings, and Math.Min clamps
                    ' it to the current count. For example, SortOrder 5 with 2 existing siblings
                    ' inserts at index 2 instead of failing.
                    objTNFound.Nodes.Insert(Math.Min(objRG.SortOrder, objTNFound.Nodes.Count), objTNParent)
                Else
                    objTN.Nodes.Insert(Math.Min(objRG.SortOrder, objTN.Nodes.Count), objTNParent)
                End If

            Next objRG

            objTN.Expand()

            SetWaitCursor(False)
        End If
    End Sub

    ''' <summary>
    ''' Returns the path of an INI file beside the assembly that declares the form's runtime type,
    ''' named after that assembly: dir\Reports.dll gives dir\Reports.INI. For a derived form in
    ''' another assembly, that assembly's file is used.
    ''' </summary>
    Private Function FavoritesINI() As String
        Dim szModule As String
        Dim szPath As String
        Dim objAssembly As Assembly

        objAssembly = System.Reflection.Assembly.GetAssembly(Me.GetType)
        szPath = Path.GetDirectoryName(objAssembly.Location)
        szModule = Path.GetFileNameWithoutExtension(objAssembly.Location)
        szModule = String.Format("{0}.INI", szModule)

        szPath = Path.Combine(szPath, szModule)

        Return szPath
    End Function

    ''' <summary>
    ''' Stores whether the favorites root is expanded, under the Expand key of the favorites
    ''' section, and defaults to True when no value is stored. Every get or set reads or writes the
    ''' file.
    ''' </summary>
    Private Property FavoritesExpand() As Boolean
        Get
            Dim szPath As String

            szPath = FavoritesINI()
            Return GHININI.ReadBoolean(szPath, mc_szFavorites, "Expand", True)
        End Get
        Set(ByVal Value As Boolean)
            Dim szPath As String

            szPath = FavoritesINI()
            GHININI.Write(szPath, mc_szFavorites, "Expand", Value)
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the tree from scratch: first the favorites root, which is selected and expanded or
    ''' collapsed per the INI, then the report groups. m_bLoading stops the expand/collapse handlers
    ''' from writing back the state being restored. ReportIndexChanged runs after the flag clears,
    ''' so the buttons and preview match the final selection.
    ''' </summary>
    Private Sub PopulateScreen()
        If Not Me.DesignMode Then
            Dim myNode As TreeNode

            m_bLoading = True
            SetWaitCursor(True)

            tvGroup.Nodes.Clear()
            If Not m_objEngine.Favorites Is Nothing Then
                myNode = PopulateFavorites(tvGroup, m_objEngine.Favorites, mc_szKeyFavorites, mc_szFavorites, mc_nFavoritesRoot, False)
                tvGroup.SelectedNode = myNode
                If FavoritesExpand Then
                    myNode.Expand()
                Else
                    myNode.Collapse()
                End If
            End If
            PopulateReportGroups()

            SetWaitCursor(False)
            m_bLoading = False
            ReportIndexChanged()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid for the selected node. With no selection or an untagged node, this loads an
    ''' empty group grid.
    ''' </summary>
    Public Sub PopulateReports()
        If Not Me.DesignMode Then
            If FavoritesReportGroupSelected() Then
                PopulateReports(GetSelectedFavoritesFolder())
            Else
                PopulateReports(GetSelectedReportGroup())
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only items whose runtime type is exactly CFavoriteItemReport become rows; other item kinds
    ''' in the folder are skipped. Rows are sorted by Name and the first data row is selected.
    ''' </summary>
    Private Sub PopulateReports(ByVal objFolder As CFavoriteItemFolder)

        If Not Me.DesignMode Then
            Dim objFav As CFavoriteItem

            SetWaitCursor(True)
            ' Clears all data rows and shows the Group and Report columns instead of the dates.
            SetupGrid(True)

            With grdReport
                .Redraw = False

                If Not objFolder Is Nothing Then
                    For Each objFav In objFolder.Items
                        If objFav.GetType Is GetType(CFavoriteItemReport) Then
                            PopulateReportsRow(objFav)
                        End If
                    Next objFav
                End If

                .Sort(SortFlags.Ascending, GARMEREXGridColumns.Name)

                ' Row Rows.Fixed (1) is the first sorted item. With no data rows, the selection is
                ' left alone.
                If .Rows.Count > .Rows.Fixed Then
                    .Row = .Rows.Fixed
                End If

                .Redraw = True
                ' Rows grow to fit the wrapped text, over all data rows and all columns.
                .AutoSizeRows(.Rows.Fixed, .Cols.Fixed, .Rows.Count - 1, .Cols.Count - 1, 0, AutoSizeFlags.None)

            End With

            SetWaitCursor(False)
        End If
    End Sub

    Private Sub PopulateReports(ByVal objRG As CReportGroup)
        If Not Me.DesignMode Then
            Dim objRPT As CReport

            SetWaitCursor(True)
            SetupGrid(False)

            With grdReport
                .Redraw = False

                If Not objRG Is Nothing Then
                    For Each objRPT In objRG.Reports
                        PopulateReportsRow(objRPT)
                    Next objRPT
                End If

                .Sort(SortFlags.Ascending, GARMEREXGridColumns.Name)

                If .Rows.Count > .Rows.Fixed Then
                    .Row = .Rows.Fixed
                End If

                .Redraw = True
                .AutoSizeRows(.Rows.Fixed, .Cols.Fixed, .Rows.Count - 1, .Cols.Count - 1, 0, AutoSizeFlags.None)

            End With

            SetWaitCursor(False)
        End If
    End Sub

    ''' <summary>
    ''' Appends one row and returns its index, or 0 in the designer, where nothing is added. The key
    ''' column holds the favorite's ID and Name holds the favorite's own name. Group, Report and the
    ''' icon come from the underlying report.
    ''' </summary>
    Private Function PopulateReportsRow(ByVal objFav As CFavoriteItemReport) As Integer
        If Not Me.DesignMode Then
            Dim bRedraw As Boolean
            Dim objRPT As CReport
            Dim nRow As Integer

            With grdReport
                bRedraw = .Redraw
                nRow = .Rows.Count
                .Rows.Count += 1

                objRPT = objFav.Report

                .Item(nRow, GARMEREXGridColumns.ReportID) = objFav.ID
                .Item(nRow, GARMEREXGridColumns.Name) = objFav.Name
                .Item(nRow, GARMEREXGridColumns.ReportGroup) = objRPT.Parent.FullName
                .Item(nRow, GARMEREXGridColumns.ReportName) = objRPT.Name

                PopulateReportsRowImage(nRow, objRPT)

                .Redraw = bRedraw
            End With

            Return nRow
        End If
    End Function

    ''' <summary>
    ''' The group-view version of the row builder: the key column holds the report ID. Last Run and
    ''' Modified stay empty when the report carries the fixed placeholder date.
    ''' </summary>
    Private Function PopulateReportsRow(ByVal objRpt As CReport) As Integer
        If Not Me.DesignMode Then

            Dim nRow As Integer = 0
            Dim bRedraw As Boolean

            With grdReport
                bRedraw = .Redraw
                nRow = .Rows.Count
                .Rows.Count += 1

                .Item(nRow, GARMEREXGridColumns.ReportID) = objRpt.ID
                .Item(nRow, GARMEREXGridColumns.Name) = objRpt.Name

                If objRpt.RunDate <> #1/1/1900# Then
                    .Item(nRow, GARMEREXGridColumns.LastRun) = objRpt.RunDate
                End If

                If objRpt.UpdatedDate <> #1/1/1900# Then
                    .Item(nRow, GARMEREXGridColumns.Modified) = objRpt.UpdatedDate
                End If

                PopulateReportsRowImage(nRow, objRpt)

                .Redraw = bRedraw
            End With

            Return nRow
        End If
    End Function

    ''' <summary>
    ''' Static is checked first, so a report that is both static and read-only shows the hard-coded
    ''' icon.
    ''' </summary>
    Private Sub PopulateReportsRowImage(ByVal nRow As Integer, ByVal objRpt As CReport)
        If Not Me.DesignMode Then
            Dim CellRange As CellRange = grdReport.GetCellRange(nRow, GARMEREXGridColumns.Icon)
            Dim garmerexImageIndex As GARMEREXImageIndexes

            If objRpt.Static Then
                garmerexImageIndex = GARMEREXImageIndexes.ReportHardCode

            ElseIf objRpt.ReadOnly Then
                garmerexImageIndex = GARMEREXImageIndexes.ReportReadOnly
            Else
                garmerexImageIndex = GARMEREXImageIndexes.ReportCustom
            End If

            CellRange.Image = imgReportMenu.Images(garmerexImageIndex)
        End If

    End Sub


    ''' <summary>
    ''' Searches the hidden key column from the first data row, so the header never matches, and
    ''' returns -1 when no row holds nID. The key is a report ID in group view and a favorite ID in
    ''' favorites view.
    ''' </summary>
    Private Function FindItem(ByVal nID As Integer) As Integer
        If Not Me.DesignMode Then
            With grdReport
                Return .FindRow(nID, .Rows.Fixed, GARMEREXGridColumns.ReportID, True)
            End With
        End If
    End Function


    ''' <summary>
    ''' Returns Nothing when a favorites node, an untagged node or no node is selected, because the
    ''' group ID is then -1.
    ''' </summary>
    Private Function GetSelectedReportGroup() As CReportGroup
        If Not Me.DesignMode Then
            Dim nID As Integer
            Dim objRGs As CReportGroups

            nID = GetSelectedReportGroupID()
            If nID <> -1 Then
                objRGs = m_objEngine.ReportGroups
                Return objRGs.Find(nID)
            End If
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' True only when the selected node's tag starts with the group prefix. Untagged nodes, such as
    ''' the report menu root, give False.
    ''' </summary>
    Private Function ReportGroupSelected() As Boolean
        If Not Me.DesignMode Then
            Dim objTN As TreeNode
            objTN = tvGroup.SelectedNode
            If objTN Is Nothing Then
                Return False
            End If
            If objTN.Tag Is Nothing Then
                Return False
            End If

            Return objTN.Tag.ToString.StartsWith(mc_szKeyRG)
        End If
    End Function

    ''' <summary>
    ''' Strips the prefix and parses the rest: the tag "RPT12" gives 12. Anything else gives -1.
    ''' </summary>
    Private Function GetSelectedReportGroupID() As Integer
        If Not Me.DesignMode Then
            Dim objTN As TreeNode
            objTN = tvGroup.SelectedNode
            If Not objTN Is Nothing AndAlso Not objTN.Tag Is Nothing Then
                If ReportGroupSelected() Then
                    Return Convert.ToInt32(objTN.Tag.ToString.Substring(mc_szKeyRG.Length))
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds a favorites tag; ID 3 gives "FAV3". The expand and collapse handlers build the root's
    ''' tag in the same way.
    ''' </summary>
    Private Function FavoritesKey(ByVal nID As Integer) As String
        Return String.Format("{0}{1}", mc_szKeyFavorites, nID)
    End Function

    Private Function ReportGroupKey(ByVal nID As Integer) As String
        Return String.Format("{0}{1}", mc_szKeyRG, nID)
    End Function

    ''' <summary>
    ''' Resets the grid to a single header row and applies the column layout for one view. Favorites
    ''' show Group and Report, groups show Last Run and Modified, and both pairs are hidden while
    ''' the preview is shown. Every call discards all data rows, so it must come before refilling.
    ''' </summary>
    Private Sub SetupGrid(ByVal bFavorites As Boolean)

        With grdReport
            Dim objCol As C1.Win.C1FlexGrid.Column
            Dim CellStyle As CellStyle

            .Redraw = False

            ' Rows are cut back before the column count changes, and then exactly one header row
            ' is set, so data rows start at row 1.
            .Rows.Count = .Rows.Fixed
            .Cols.Count = mc_nCols
            .Cols.Fixed = 0

            .Rows.Count = 1
            .Rows.Fixed = 1

            .ExtendLastCol = True
            .SelectionMode = SelectionModeEnum.Row

            .AutoSearch = C1.Win.C1FlexGrid.AutoSearchEnum.FromTop
            .AllowEditing = False
            .AllowDragging = AllowDraggingEnum.None
            .AllowDrop = False
            .AllowFreezing = AllowFreezingEnum.None
            .AllowMerging = AllowMergingEnum.None
            .AllowResizing = AllowResizingEnum.None
            ' Header-click sorting is allowed. The selection helpers read the key column of the
            ' current row, so row order does not affect them.
            .AllowSorting = AllowSortingEnum.SingleColumn


            CellStyle = .Styles.Focus
            CellStyle.BackColor = System.Drawing.SystemColors.Highlight
            CellStyle.ForeColor = System.Drawing.SystemColors.HighlightText


            objCol = .Cols(GARMEREXGridColumns.Name)
            With objCol
                .DataType = GetType(String)
                .Caption = "Name"
                .Style.WordWrap = True
            End With

            objCol = .Cols(GARMEREXGridColumns.ReportName)
            With objCol
                .DataType = GetType(String)
                .Caption = "Report"
                .Width = 150
                .Style.WordWrap = True
                .Visible = (bFavorites AndAlso Not m_objSettings.ShowPreview)
            End With

            objCol = .Cols(GARMEREXGridColumns.ReportGroup)
            With objCol
                .DataType = GetType(String)
                .Caption = "Group"
                .Width = 100
                .Style.WordWrap = True
                .Visible = (bFavorites AndAlso Not m_objSettings.ShowPreview)
            End With

            objCol = .Cols(GARMEREXGridColumns.LastRun)
            With objCol
                .DataType = GetType(Date)
                .Format = "g"

                .Caption = "Last Run"
                .Width = 125
                .Style.WordWrap = True
                .Visible = (Not bFavorites AndAlso Not m_objSettings.ShowPreview)
            End With
            objCol = .Cols(GARMEREXGridColumns.Modified)
            With objCol
                .DataType = GetType(Date)
                .Format = "g"

                .Caption = "Modified"
                .Width = 125
                .Style.WordWrap = True
                .Visible = (Not bFavorites AndAlso Not m_objSettings.ShowPreview)
            End With



            objCol = .Cols(GARMEREXGridColumns.ReportID)
            With objCol
                .Visible = False
                .DataType = GetType(Integer)
            End With


            objCol = .Cols(GARMEREXGridColumns.Icon)
            With objCol
                .Visible = True
                .Width = 20
            End With

            FlexGrid.SizeOneColumn(Me.grdReport, GARMEREXGridColumns.Name, True)

            .Redraw = True
        End With
    End Sub

    ''' <summary>
    ''' After removal, the same index is kept, now holding the next row, or Row moves to the last
    ''' row when the last one was removed. For example, deleting row 3 of rows 1-3 selects row 2. If
    ''' the only data row goes, Row becomes 0 and ReportIndexChanged disables the actions.
    ''' </summary>
    Private Sub DeleteGridItem(ByVal nID As Integer)
        If Not Me.DesignMode Then
            Dim nRow As Integer

            nRow = FindItem(nID)

            If nRow >= grdReport.Rows.Fixed Then
                grdReport.Rows.Remove(nRow)
                If nRow < grdReport.Rows.Count Then
                    grdReport.Row = nRow
                Else
                    grdReport.Row = grdReport.Rows.Count - 1
                End If
                ReportIndexChanged()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Static reports and other reports go to separate engine calls. Afterwards, the Last Run cell
    ''' is refreshed from RunDate only in group view, where the row key is the report ID that
    ''' FindItem looks up.
    ''' </summary>
    Public Sub RunSelectedReport()
        If Not Me.DesignMode Then
            Dim objRpt As CReport

            objRpt = GetSelectedReport()

            If Not objRpt Is Nothing Then
                'display the report


                If objRpt.Static Then
                    m_objEngine.RaiseRunStatic(objRpt)
                Else
                    m_objEngine.RaiseRunDynamic(objRpt)
                End If

                Dim nRow As Integer

                nRow = FindItem(objRpt.ID)
                If objRpt.RunDate <> #1/1/1900# AndAlso ReportGroupSelected() Then
                    grdReport.Item(nRow, GARMEREXGridColumns.LastRun) = objRpt.RunDate
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up the current row's ID in the selected favorites folder. Returns Nothing when there
    ''' is no data row or a report group is selected.
    ''' </summary>
    Private Function GetSelectedFavorite() As CFavoriteItemReport
        With grdReport
            If (.Rows.Count > .Rows.Fixed) And .Row >= .Rows.Fixed Then
                Dim nID As Integer
                Dim objRpt As CReport
                Dim objFolder As CFavoriteItemFolder
                Dim objFav As CFavoriteItemReport

                objRpt = Nothing

                nID = Convert.ToInt32(.Item(.Row, GARMEREXGridColumns.ReportID))
                If FavoritesReportGroupSelected() Then
                    objFolder = GetSelectedFavoritesFolder()
                    objFav = objFolder.Items.Find(nID)
                    Return objFav
                End If
            End If
        End With
    End Function

    ''' <summary>
    ''' The lookup most actions use. In favorites view the report is reached through the favorite
    ''' entry; in group view it is found by report ID in the selected group. Returns Nothing in the
    ''' designer, when there are no data rows, or when Row is on the header.
    ''' </summary>
    Private Function GetSelectedReport() As CReport
        If Not Me.DesignMode Then
            With grdReport
                If (.Rows.Count > .Rows.Fixed) And .Row >= .Rows.Fixed Then
                    Dim nID As Integer
                    Dim objRpt As CReport
                    Dim objFav As CFavoriteItemReport
                    Dim objRG As CReportGroup

                    objRpt = Nothing

                    nID = Convert.ToInt32(.Item(.Row, GARMEREXGridColumns.ReportID))
                    If FavoritesReportGroupSelected() Then
                        objFav = GetSelectedFavorite()
                        If Not objFav Is Nothing Then
                            objRpt = objFav.Report
                        End If
                    Else
                        objRG = GetSelectedReportGroup()
                        objRpt = objRG.Reports.Find(nID)
                    End If

                    Return objRpt
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Runs after every selection change. Edit needs a report that is neither static nor read-only.
    ''' The read-only toggle needs a non-static report, and Copy needs that plus group view. Delete
    ''' is always allowed on a favorite and otherwise follows Edit. Add to Favorites needs group
    ''' view and an engine with favorites. Design is not set here; tvGroup_AfterSelect sets it per
    ''' group.
    ''' </summary>
    Private Sub ReportIndexChanged()
        If Not Me.DesignMode Then
            With grdReport
                If .Rows.Count > .Rows.Fixed Then
                    Dim objRpt As CReport
                    Dim bEditEnabled As Boolean
                    Dim bDeleteEnabled As Boolean

                    objRpt = GetSelectedReport()

                    If objRpt Is Nothing Then
                        mnuRCEdit.Enabled = False
                        mnuRCReadOnly.Enabled = False
                        EditEnabled(False)
                        mnuRCCopy.Enabled = False
                        CopyEnabled(False)
                        mnuRCDelete.Enabled = False
                        DeleteEnabled(False)
                        mnuRCFavAdd.Enabled = False
                        FavoritesEnabled(False)
                        cmdOK.Enabled = False
                        mnuRCRun.Enabled = False
                        ttListview.SetToolTip(grdReport, Nothing)

                        SetupImage()
                    Else
                        bEditEnabled = Not (objRpt.Static OrElse objRpt.ReadOnly())
                        EditEnabled(bEditEnabled)
                        mnuRCEdit.Enabled = bEditEnabled
                        mnuRCReadOnly.Enabled = Not objRpt.Static
                        ' bEditEnabled is reused here to hold the Copy state.
                        bEditEnabled = Not objRpt.Static AndAlso ReportGroupSelected()
                        CopyEnabled(bEditEnabled)
                        mnuRCCopy.Enabled = bEditEnabled
                        cmdOK.Enabled = True
                        mnuRCRun.Enabled = True

                        bDeleteEnabled = (FavoritesReportGroupSelected() OrElse Not (objRpt.Static OrElse objRpt.ReadOnly))
                        DeleteEnabled(bDeleteEnabled)
                        mnuRCDelete.Enabled = bDeleteEnabled

                        ' bDeleteEnabled is reused here to hold the Add to Favorites state.
                        bDeleteEnabled = (ReportGroupSelected() AndAlso Not m_objEngine.Favorites Is Nothing)
                        FavoritesEnabled(bDeleteEnabled)
                        mnuRCFavAdd.Enabled = bDeleteEnabled

                        ' The tooltip shows the current row's Name cell, which in favorites view
                        ' is the favorite's name.
                        ttListview.SetToolTip(grdReport, Convert.ToString(grdReport.Item(grdReport.Row, GARMEREXGridColumns.Name)))

                        SetupImage()
                    End If
                Else
                    EditEnabled(False)
                    mnuRCReadOnly.Enabled = False
                    mnuRCEdit.Enabled = False
                    CopyEnabled(False)
                    mnuRCCopy.Enabled = False
                    cmdOK.Enabled = False
                    mnuRCRun.Enabled = False
                    DeleteEnabled(False)
                    mnuRCDelete.Enabled = False
                    FavoritesEnabled(False)
                    mnuRCFavAdd.Enabled = False
                    SetupImage()
                    ttListview.SetToolTip(grdReport, Nothing)
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Does nothing while m_bLoading is set. Otherwise it disposes the previous preview, renders a
    ''' new one only when the preview is shown and m_bLoadPicture allows, and fills the two detail
    ''' labels for the current view.
    ''' </summary>
    Private Sub SetupImage()
        If Not m_bLoading Then

            Dim objRpt As CReport
            Dim bFavorites As Boolean

            objRpt = GetSelectedReport()
            bFavorites = FavoritesReportGroupSelected()

            If Not picPreview.Image Is Nothing Then
                Dim g As Image
                g = picPreview.Image
                ' Each preview is a new bitmap returned by Preview, so the old one is disposed
                ' before it is detached.
                g.Dispose()
                picPreview.Image = Nothing
            End If

            If Not objRpt Is Nothing Then

                Dim nIndex As Integer = 0


                'display the report


                If m_objSettings.ShowPreview Then
                    If m_bLoadPicture Then
                        SetWaitCursor(True)
                        picPreview.Image = Preview(objRpt, picPreview.Width, picPreview.Height)
                        SetWaitCursor(False)
                    End If
                Else
                    picPreview.Image = Nothing
                End If

                ' Favorites view shows the group name and report name. Group view shows Last Run
                ' and Modified in the "g" short date-time format, left blank for the placeholder
                ' date.
                If bFavorites Then
                    lblDetail1.Text = objRpt.Parent.Name
                    lblDetail2.Text = objRpt.Name
                Else
                    If objRpt.RunDate <> #1/1/1900# Then
                        lblDetail1.Text = objRpt.RunDate.ToString("g")
                    Else
                        lblDetail1.Text = Nothing
                    End If
                    If objRpt.UpdatedDate <> #1/1/1900# Then
                        lblDetail2.Text = objRpt.UpdatedDate.ToString("g")
                    Else
                        lblDetail2.Text = Nothing
                    End If
                End If
            Else
                lblDetail1.Text = Nothing
                lblDetail2.Text = Nothing
                picPreview.Image = Nothing
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same test as ReportGroupSelected but with the favorites prefix. The two prefixes differ, so
    ''' at most one of the two tests is True.
    ''' </summary>
    Private Function FavoritesReportGroupSelected() As Boolean
        Dim objTN As TreeNode
        objTN = tvGroup.SelectedNode
        If objTN Is Nothing Then
            Return False
        End If
        If objTN.Tag Is Nothing Then
            Return False
        End If

        Return objTN.Tag.ToString.StartsWith(mc_szKeyFavorites)
    End Function

    ''' <summary>
    ''' Strips the favorites prefix and parses the rest: "FAV7" gives 7 and "FAV0" gives the root ID
    ''' 0. Anything else gives -1.
    ''' </summary>
    Private Function GetSelectedFavoritesFolderID() As Integer
        Dim objTN As TreeNode
        objTN = tvGroup.SelectedNode
        If Not objTN Is Nothing AndAlso Not objTN.Tag Is Nothing Then
            If FavoritesReportGroupSelected() Then
                Return Convert.ToInt32(objTN.Tag.ToString.Substring(mc_szKeyFavorites.Length))
            Else
                Return -1
            End If
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' ID 0 is the root and maps to the engine's Favorites folder itself. -1 means no favorites
    ''' node and gives Nothing. Any other ID is searched for in the favorites tree.
    ''' </summary>
    Private Function GetSelectedFavoritesFolder() As CFavoriteItemFolder
        Dim nID As Integer
        nID = GetSelectedFavoritesFolderID()

        Select Case nID
            Case mc_nFavoritesRoot
                Return m_objEngine.Favorites
            Case -1
                Return Nothing
            Case Else
                Dim objFolder As CFavoriteItemFolder
                objFolder = m_objEngine.Favorites.FindItem(nID)
                Return objFolder
        End Select
    End Function

    ''' <summary>
    ''' Appends a rising counter until the name is free in the folder: with "Sales" and "Sales (2)"
    ''' present it returns "Sales (3)". A free start name is returned unchanged.
    ''' </summary>
    Private Function GetUniqueFavoriteName(ByVal objFavFolder As CFavoriteItemFolder, ByVal szNameStart As String) As String
        Dim szName As String
        Dim nLoop As Integer
        szName = szNameStart
        nLoop = 2
        While Not objFavFolder.Items.Find(szName) Is Nothing
            szName = String.Format("{0} ({1})", szNameStart, nLoop)
            nLoop += 1
        End While
        Return szName
    End Function

    ''' <summary>
    ''' Only a report chosen in group view can become a favorite; if the current row is already a
    ''' favorite, the user is asked to pick from the group area. The dialog creates the favorite.
    ''' This form only checks whether a folder was added and, if so, rebuilds the favorites branch
    ''' fully expanded.
    ''' </summary>
    Public Sub FavoriteCreate()
        Dim objRpt As CReport
        Dim objFav As CFavoriteItemReport

        objRpt = GetSelectedReport()
        objFav = GetSelectedFavorite

        If objRpt Is Nothing Then
            MessageBox.Show("Please select a report and try again.", m_objEngine.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            If objFav Is Nothing Then
                Dim bFolderCreated As Boolean
                Dim bOK As Boolean
                Dim frm As frmFavoritesCreate
                frm = New frmFavoritesCreate(m_objEngine, objRpt, m_objEngine.Favorites)
                ' The dialog's results are read before it is closed and disposed.
                bOK = SetupModalDialog(frm, False, Me) = DialogResult.OK
                System.Windows.Forms.Application.DoEvents()
                bFolderCreated = frm.FolderCreated
                System.Windows.Forms.Application.DoEvents()

                If bOK Then
                    objFav = frm.FavoriteReport()
                End If
                frm.Close()
                frm.Dispose()
                If bFolderCreated Then
                    Dim objTN As TreeNode
                    ' Root ID 0, the same as mc_nFavoritesRoot, so the rebuilt root gets the tag
                    ' the expand/collapse handlers compare against.
                    objTN = PopulateFavorites(tvGroup, m_objEngine.Favorites, mc_szKeyFavorites, mc_szFavorites, 0, False)
                    objTN.ExpandAll()
                End If
            Else
                MessageBox.Show("Please select a report from the report group area.  You can not create a favorite of a favorite.", m_objEngine.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the manager on the selected favorites folder: the root when the root is selected,
    ''' Nothing when a group is selected. After OK, the favorites branch is rebuilt and the earlier
    ''' folder is reselected by its tag. If that folder is gone, the first top-level node is
    ''' selected instead.
    ''' </summary>
    Public Sub FavoritesManage()
        Dim objFolderParent As CFavoriteItemFolder
        Dim bOK As Boolean
        Dim frm As frmFavoritesManage

        objFolderParent = GetSelectedFavoritesFolder()
        frm = New frmFavoritesManage(m_objEngine, objFolderParent)
        bOK = SetupModalDialog(frm, True, Me) = DialogResult.OK
        System.Windows.Forms.Application.DoEvents()

        If bOK Then
            Dim objFolder As CFavoriteItemFolder
            Dim objTN As TreeNode

            ' Read while the old node is still selected, before the rebuild, so its ID can be used
            ' to find the matching new node.
            objFolder = GetSelectedFavoritesFolder()

            objTN = PopulateFavorites(tvGroup, m_objEngine.Favorites, mc_szKeyFavorites, mc_szFavorites, 0, False)
            objTN.ExpandAll()

            If Not objFolder Is Nothing Then
                objTN = TreeviewFindNode(tvGroup, FavoritesKey(objFolder.ID), objTN)
                If objTN Is Nothing Then
                    tvGroup.SelectedNode = tvGroup.Nodes(0)
                Else
                    tvGroup.SelectedNode = objTN
                End If
                tvGroup.SelectedNode.EnsureVisible()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads the grid for the new node and sets Design and the detail captions per view. Design
    ''' is off for favorites and untagged nodes and otherwise follows the group's CustomAllowed.
    ''' m_bLoadPicture stays False during the reload and is set True just before ReportIndexChanged,
    ''' so the preview is rendered for the final row; the Finally restores it if anything throws.
    ''' </summary>
    Private Sub tvGroup_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvGroup.AfterSelect
        If Not Me.DesignMode Then
            Try

                m_bLoadPicture = False

                If e.Node Is Nothing OrElse e.Node.Tag Is Nothing Then
                    PopulateReports()
                    mnuRCDesign.Enabled = False
                    DesignEnabled(False)
                    mnuRCEdit.Enabled = False
                    mnuRCReadOnly.Enabled = False
                    EditEnabled(False)
                    mnuRCCopy.Enabled = False
                    CopyEnabled(False)
                    mnuRCRun.Enabled = False
                    cmdOK.Enabled = False
                    mnuRCDelete.Enabled = False
                    DeleteEnabled(False)

                Else

                    If FavoritesReportGroupSelected() Then
                        Dim objFav As CFavoriteItemFolder
                        objFav = GetSelectedFavoritesFolder()
                        PopulateReports(objFav)

                        lblDetail1Label.Text = "Group:"
                        lblDetail2Label.Text = "Report:"

                        mnuRCDesign.Enabled = False
                        DesignEnabled(False)
                    Else
                        Dim objRPG As CReportGroup

                        objRPG = GetSelectedReportGroup()
                        PopulateReports(objRPG)

                        lblDetail1Label.Text = "Last Run:"
                        lblDetail2Label.Text = "Modified:"

                        mnuRCDesign.Enabled = objRPG.CustomAllowed
                        DesignEnabled(objRPG.CustomAllowed)
                    End If
                End If
                If Not e.Node Is Nothing Then
                    e.Node.Expand()
                    m_bLoadPicture = True
                    ReportIndexChanged()
                End If
            Finally
                m_bLoadPicture = True
            End Try
        End If
    End Sub

    Private Sub grdReport_AfterRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdReport.AfterRowColChange
        If Not Me.DesignMode Then
            ' Every change of the grid's current row refreshes the actions and the preview.
            ReportIndexChanged()
        End If
    End Sub

    Private Sub cmdRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        RunSelectedReport()
    End Sub

    Private Sub grdReport_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReport.DoubleClick
        RunSelectedReport()
    End Sub

    ''' <summary>
    ''' Errors raised while resizing the Name column are caught here so they do not leave the Resize
    ''' event.
    ''' </summary>
    Private Sub grdReport_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdReport.Resize
        Try
            If Not Me.DesignMode Then
                FlexGrid.SizeOneColumn(Me.grdReport, GARMEREXGridColumns.Name, True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub mnuRCRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCRun.Click
        RunSelectedReport()
    End Sub

    Private Sub mnuRCFavAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCFavAdd.Click
        FavoriteCreate()
    End Sub

    Private Sub mnuRCEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCEdit.Click
        EditReport()
    End Sub

    Private Sub mnuRCDesign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCDesign.Click
        DesignReport()
    End Sub

    Private Sub mnuRCDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCDelete.Click
        DeleteReport()
    End Sub

    Private Sub mnuRCCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCCopy.Click
        CopyReport()
    End Sub


    Private Sub grdReport_Mousedown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdReport.MouseDown
        If e.Button = MouseButtons.Right Then
            ' Opens the context menu at the pointer position, in grid coordinates.
            mnuRC.Show(grdReport, New System.Drawing.Point(e.X, e.Y))
        End If
    End Sub

    ''' <summary>
    ''' Toggles and saves the read-only flag, then redraws only the current row's icon. The action
    ''' buttons are recomputed at the next selection change.
    ''' </summary>
    Private Sub mnuRCReadOnly_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCReadOnly.Click
        Dim objRpt As CReport
        objRpt = GetSelectedReport()
        If Not objRpt Is Nothing Then
            objRpt.ReadOnly = Not objRpt.ReadOnly
            objRpt.Update()
            PopulateReportsRowImage(Me.grdReport.Row, objRpt)
        End If
    End Sub

    Private Sub pnlButtons_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlButtons.MouseUp
        ' The read-only menu item and its separator appear only when a mouse button is released
        ' over the button panel with Alt as the sole modifier. ModifierKeys must equal Alt
        ' exactly, so Ctrl+Alt does not count.
        If Control.ModifierKeys = Keys.Alt Then
            mnuRCReadOnly.Visible = True
            mnuRCSepReadOnly.Visible = True
        End If
    End Sub

    Private Sub tvGroup_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvGroup.AfterCollapse
        ' Only the favorites root's state is stored, found by a case-insensitive comparison with
        ' the favorites prefix plus root ID 0. Skipped during loading, so restoring the state in
        ' PopulateScreen does not write it back.
        If Not m_bLoading Then
            Dim szKeyFavorites As String
            szKeyFavorites = String.Format("{0}{1}", mc_szKeyFavorites, mc_nFavoritesRoot)
            If Not e.Node.Tag Is Nothing AndAlso String.Compare(Convert.ToString(e.Node.Tag), szKeyFavorites, True) = 0 Then
                FavoritesExpand = False
            End If
        End If
    End Sub

    Private Sub tvGroup_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvGroup.AfterExpand
        ' Selecting the favorites root expands it in tvGroup_AfterSelect, which also arrives here
        ' and stores True.
        If Not m_bLoading Then
            Dim szKeyFavorites As String
            szKeyFavorites = String.Format("{0}{1}", mc_szKeyFavorites, mc_nFavoritesRoot)
            If Not e.Node.Tag Is Nothing AndAlso String.Compare(Convert.ToString(e.Node.Tag), szKeyFavorites, True) = 0 Then
                FavoritesExpand = True
            End If
        End If
    End Sub

    Private Sub splPreview_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles splPreview.SplitterMoved
        ' The preview is rendered at the picture box size, so a moved splitter needs a new bitmap.
        If m_objSettings.ShowPreview Then
            SetupImage()
        End If
    End Sub

    Private Sub frmCustomScorecard_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' If the preview area has shrunk below the splitter's MinExtra, the grid is narrowed to
        ' leave that width: form width minus the tree, both splitters and MinExtra. The preview
        ' itself is rebuilt later by AppIdle.
        If picPreview.Width < splPreview.MinExtra Then
            grdReport.Width = Me.Width - tvGroup.Width - splPreview.MinExtra - splPreview.Width - splTree.Width
        End If
        m_bResizing = True
    End Sub

    Private Sub mnuRCPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRCPreview.Click
        ' Flips and saves ShowPreview when settings exist, then reapplies the layout and column
        ' visibility without reloading rows.
        If Not m_objSettings Is Nothing Then
            m_objSettings.ShowPreview = Not m_objSettings.ShowPreview
            m_objSettings.Save()
        End If
        SetupView()
    End Sub

    Private Sub frmReportMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Me.DesignMode Then
            PopulateScreen()
        End If
    End Sub

    ''' <summary>
    ''' When previewing, docks the grid to the left beside the preview panel; otherwise the grid
    ''' fills the form. Column pairs are then shown or hidden by the same rules SetupGrid uses,
    ''' based on the current tree selection, so toggling the preview gives the columns a fresh load
    ''' would.
    ''' </summary>
    Private Sub SetupView()
        If m_objSettings.ShowPreview Then
            mnuRCPreview.Text = "Hide Preview Window"
            pnlPreview.Visible = True
            grdReport.Dock = DockStyle.Left
        Else
            mnuRCPreview.Text = "Show Preview Window"
            pnlPreview.Visible = False
            grdReport.Dock = DockStyle.Fill
        End If

        Dim i As Integer
        Dim bFav As Boolean

        bFav = FavoritesReportGroupSelected()

        ' Loops over all columns but changes only the four optional ones; ID, Icon and Name keep
        ' their settings.
        For i = 0 To grdReport.Cols.Count - 1
            Select Case i
                Case frmReportMenuBase.GARMEREXGridColumns.ReportGroup, frmReportMenuBase.GARMEREXGridColumns.ReportName
                    With grdReport.Cols(i)
                        .Visible = (Not m_objSettings.ShowPreview AndAlso bFav)
                    End With
                Case frmReportMenuBase.GARMEREXGridColumns.LastRun, frmReportMenuBase.GARMEREXGridColumns.Modified
                    With grdReport.Cols(i)
                        .Visible = (Not m_objSettings.ShowPreview AndAlso Not bFav)
                    End With
            End Select
        Next i


        FlexGrid.SizeOneColumn(Me.grdReport, GARMEREXGridColumns.Name, True)

        If m_objSettings.ShowPreview Then
            SetupImage()
        End If
    End Sub


    Private Sub frmReportMenuBase_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Detaches the handler added to the static Application.Idle event in SetupForm, so AppIdle
        ' is no longer called for this form after it closes.
        RemoveHandler Application.Idle, AddressOf AppIdle
    End Sub
End Class
