''' <summary>
''' Lets the user save a report as a named favorite inside a chosen favorites folder. On load the
''' tree is filled from the engine's favorites with a root node tagged 0. The folder passed to the
''' constructor is preselected if it is found. Each name edit or tree selection re-runs EnableOK,
''' which keeps OK disabled unless a folder is selected and the name is free in that folder.
''' cmdFolder opens frmFavoritesCreateFolder modally, refreshes the selected branch, selects the new
''' folder and raises FolderCreated. OK adds a new CFavoriteItemReport to the selected folder and
''' exposes it through FavoriteReport, while FavoriteFolder re-reads the current tree selection.
''' </summary>
Public Class frmFavoritesCreate

#Region "Private class level variables"
    Private m_objRpt As CReport
    Private m_objEngine As CReportEngine
    Private m_objFavFolder As CFavoriteItemFolder
    Private m_objFavReport As CFavoriteItemReport
    ''' <summary>
    ''' Set to True only after a subfolder is created through the sub-dialog, and nothing here
    ''' resets it, so FolderCreated stays True for the rest of this form's life.
    ''' </summary>
    Private m_bFolderCreated As Boolean
#End Region
#Region " Windows Form Designer generated code "

    Public Sub New(ByVal objEngine As CReportEngine, ByVal objRpt As CReport, ByVal objFavFolder As CFavoriteItemFolder)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm(objEngine, objRpt, objFavFolder)

    End Sub

#End Region
#Region "Form Setup"
    Private Sub SetupForm(ByVal objEngine As CReportEngine, ByVal objRpt As CReport, ByVal objFavFolder As CFavoriteItemFolder)
        m_objEngine = objEngine
        m_objRpt = objRpt
        m_objFavFolder = objFavFolder
        lblRG.Text = m_objRpt.Parent.FullName
        lblReport.Text = m_objRpt.Name
        ' Setting txtName can raise TextChanged before the tree is filled. EnableOK then finds no
        ' selected node and leaves OK disabled until Load runs.
        txtName.Text = lblReport.Text
        tvGroup.Scrollable = True
    End Sub

#End Region
#Region "Form Functions"
    ''' <summary>
    ''' A Tag of 0 means the root, which is m_objEngine.Favorites itself. Any other Tag is an item
    ''' ID looked up with FindItem and cast to a folder. The function returns Nothing when no node
    ''' is selected.
    ''' </summary>
    Private Function GetSelectedFavoriteFolder() As CFavoriteItemFolder
        Dim objNode As System.Windows.Forms.TreeNode = tvGroup.SelectedNode
        If Not objNode Is Nothing Then
            Dim intID As Integer = Convert.ToInt32(objNode.Tag)
            If intID = 0 Then
                GetSelectedFavoriteFolder = m_objEngine.Favorites
            Else
                GetSelectedFavoriteFolder = CType(m_objEngine.Favorites.FindItem(intID), CFavoriteItemFolder)
            End If
        End If
    End Function
    Private Sub EnableOK()
        Dim blnAvailable As Boolean
        Dim objFolder As CFavoriteItemFolder
        Dim intLen As Integer = 0
        Dim strName As String = txtName.Text
        objFolder = GetSelectedFavoriteFolder()
        ' intLen serves as a flag: it is 1 only when a folder is selected and the name is
        ' non-empty. Example: with "Sales" typed and the selected folder already holding an item
        ' "Sales", Find returns that item and OK is disabled. The name is not trimmed here.
        If Not objFolder Is Nothing AndAlso Not strName Is Nothing AndAlso strName.Length > 0 Then intLen = 1
        blnAvailable = (intLen = 1)
        If blnAvailable Then
            blnAvailable = (objFolder.Items.Find(strName) Is Nothing)
        End If
        cmdOK.Enabled = blnAvailable
    End Sub
    Private Sub CreateFolder()
        Dim objFolder As CFavoriteItemFolder = GetSelectedFavoriteFolder()
        Dim blnResult As Boolean
        Dim objNewFolder As CFavoriteItemFolder
        Dim objNode As TreeNode
        If objFolder Is Nothing Then
            MessageBox.Show("Please select a parent folder and try again.", m_objEngine.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim frmCreateFolder As New frmFavoritesCreateFolder(m_objEngine, objFolder)
        ' The dialog's result is converted to Boolean, and only a True result leads to reading
        ' NewFolder and refreshing the tree.
        blnResult = CBool(GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmCreateFolder, False, Me))
        Application.DoEvents()
        ' NewFolder is read before Close and Dispose, so the reference to the created folder is
        ' kept.
        If blnResult Then objNewFolder = frmCreateFolder.NewFolder
        Call frmCreateFolder.Close()
        Call frmCreateFolder.Dispose()
        If blnResult Then
            'Refill folders
            PopulateFavoritesFolders(Nothing, objFolder, tvGroup.SelectedNode, False)
            'Now, select the folder we just created
            objNode = TreeviewFindNode(tvGroup, objNewFolder.ID, tvGroup.Nodes(0))
            ' The new folder is searched by ID from the root node. If it is not found, the
            ' selection stays on the parent folder.
            If Not objNode Is Nothing Then
                tvGroup.SelectedNode = objNode
                Call objNode.EnsureVisible()
            End If

            'Set this flag so that when the "Select Folder" dialog is refreshed, we know where to set the default
            m_bFolderCreated = True
        End If

    End Sub
#End Region
#Region "Properties"
    Public ReadOnly Property FavoriteReport() As CFavoriteItemReport
        Get
            FavoriteReport = m_objFavReport
        End Get
    End Property
    Public ReadOnly Property FavoriteFolder() As CFavoriteItemFolder
        Get
            FavoriteFolder = GetSelectedFavoriteFolder()
        End Get
    End Property
    Public ReadOnly Property FolderCreated() As Boolean
        Get
            Return m_bFolderCreated
        End Get
    End Property
#End Region
#Region "Form Control Events"
#Region " txtName "
    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        EnableOK()
    End Sub
#End Region
#Region " tvGroup "
    Private Sub tvGroup_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvGroup.AfterSelect
        EnableOK()
    End Sub
#End Region
#Region " cmdOK "
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' OK can only be enabled while a folder is selected, so objFolder is set here. Setting
        ' DialogResult closes the modal form, and the caller then reads FavoriteReport.
        Dim objFolder As CFavoriteItemFolder = GetSelectedFavoriteFolder()
        m_objFavReport = New CFavoriteItemReport(txtName.Text, m_objRpt)
        objFolder.Items.Add(m_objFavReport)
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
#End Region
#Region " cmdCancel "
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
#End Region
#Region " cmdFolder "
    Private Sub cmdFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFolder.Click
        CreateFolder()
    End Sub
#End Region
#End Region
#Region "Form Events"
    Private Sub frmFavoritesCreate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objNode As TreeNode
        ' The root is labelled "Favorites" with ID 0, which matches the Tag 0 check in
        ' GetSelectedFavoriteFolder. It is expanded fully so the preselected folder is visible.
        objNode = PopulateFavorites(tvGroup, m_objEngine.Favorites, Nothing, "Favorites", 0, False)
        tvGroup.SelectedNode = objNode
        objNode.ExpandAll()
        'Now that favorite is populated, select the most recent folder selected
        objNode = TreeviewFindNode(tvGroup, m_objFavFolder.ID, tvGroup.Nodes(0))
        ' If the remembered folder is not found, the root stays selected.
        If Not objNode Is Nothing Then tvGroup.SelectedNode = objNode
        ' This call is explicit because the OK state must be set even when the selection did not
        ' change and AfterSelect did not fire.
        EnableOK()
    End Sub
#End Region
End Class
