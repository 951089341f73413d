' Lets the user organize the report engine's favorites in a tree view. Each node's Tag holds an
' item ID, with 0 for the root, and SelectedFavorite maps the selected node back to its item.
' Create, rename, delete and move each change the favorites objects first and then patch or
' rebuild the tree, and they set m_bChanges. Renaming is an in-place label edit that
' AfterLabelEdit checks, and moving asks frmFavoritesSelectFolder for a destination. EnableButtons
' runs after each selection or edit so the buttons match the selected item.
Imports GARMEREX.Infrastructure.Utilities

Public Class frmFavoritesManage

  Public Sub New(ByVal objEngine As CReportEngine, ByVal objFavFolder As CFavoriteItemFolder)
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    SetupForm(objEngine, objFavFolder)

  End Sub

  Private m_objEngine As CReportEngine
  Private m_objFavFolder As CFavoriteItemFolder
  ''' <summary>
  ''' Set by each successful create, rename, delete or move. cmdCancel_Click turns it into
  ''' DialogResult.OK, so the caller can tell the favorites were modified even when the user presses
  ''' Cancel.
  ''' </summary>
  Private m_bChanges As Boolean

  ''' <summary>
  ''' Tag value of the root node. SelectedFavorite maps it to the Favorites folder itself instead of
  ''' looking it up by ID.
  ''' </summary>
  Private Const mc_nRootID As Integer = 0
  Private Const mc_szFavorites As String = "Favorites"
  Private Const mc_szNewFolder As String = "New Folder"

  Private Sub SetupForm(ByVal objEngine As CReportEngine, ByVal objFavFolder As CFavoriteItemFolder)
    m_objEngine = objEngine
    m_objFavFolder = objFavFolder
    m_bChanges = False

    tvGroup.Scrollable = True

  End Sub

  Private Sub CreateFolder()
    Dim objItem As CFavoriteItem
    Dim objFavFolder As CFavoriteItemFolder
    Dim objFolder As CFavoriteItemFolder
    Dim nodFolderNew As TreeNode
    Dim nodFolderParent As TreeNode
    Dim szFolderName As String

    objItem = SelectedFavorite()

    ' The new folder goes inside the selected item if that item is a folder, and otherwise beside
    ' it in its parent folder.
    If objItem IsNot Nothing Then
      If objItem.GetType Is GetType(CFavoriteItemFolder) Then
        objFolder = CType(objItem, CFavoriteItemFolder)
      Else
        objFolder = objItem.ParentFavorite
      End If

      If objFolder IsNot Nothing Then
        ' If "New Folder" is taken, GetUniqueName tries "New Folder 2", then "New Folder 3", and
        ' so on.
        szFolderName = GetUniqueName(objFolder, mc_szNewFolder)
        objFavFolder = New CFavoriteItemFolder(szFolderName)
        objFolder.Items.Add(objFavFolder)
        ' The parent's node is found under the root so it can be handed to
        ' PopulateFavoritesFolders and then searched for the new folder's node by its ID.
        nodFolderParent = TreeviewFindNode(tvGroup, objFolder.ID, tvGroup.Nodes(0))

        PopulateFavoritesFolders(Nothing, objFolder, nodFolderParent, True)
        nodFolderNew = TreeviewFindNode(tvGroup, objFavFolder.ID, nodFolderParent)
        tvGroup.SelectedNode = nodFolderNew

        m_bChanges = True

        ' The new node is selected first, so RenameFavorite opens the label editor on it and the
        ' user can type a name at once.
        RenameFavorite()
      End If
    End If
  End Sub

  ''' <summary>
  ''' Returns szStartName if no item in objFolder has that name, and otherwise appends a counter
  ''' that starts at 2. Example: with "Report" and "Report 2" present, the loop passes both and
  ''' returns "Report 3", the first name Find does not match.
  ''' </summary>
  Private Function GetUniqueName(ByVal objFolder As CFavoriteItemFolder, Optional ByVal szStartName As String = mc_szNewFolder) As String
    Dim nNewCount As Integer

    nNewCount = 2
    GetUniqueName = szStartName
    Do While objFolder.Items.Find(GetUniqueName) IsNot Nothing
      GetUniqueName = String.Format("{0} {1}", szStartName, nNewCount)
      nNewCount = nNewCount + 1
    Loop

  End Function

  ''' <summary>
  ''' LabelEdit is switched on only for this edit, and AfterLabelEdit switches it off again. While
  ''' LabelEdit is off, clicking a node does not start an edit. EnableButtons then sees IsEditing
  ''' and disables the buttons while the edit is open.
  ''' </summary>
  Private Sub RenameFavorite()
    Dim objItem As CFavoriteItem

    objItem = SelectedFavorite()
    If objItem IsNot Nothing Then
      With tvGroup.SelectedNode
        If Not .IsEditing Then
          tvGroup.LabelEdit = True
          .BeginEdit()
          EnableButtons()
        End If
      End With
    End If

  End Sub

  Private Sub DeleteFavorite()
    Dim objItem As CFavoriteItem
    Dim objParent As CFavoriteItemFolder
    Dim bFolder As Boolean
    Dim szWarning As String
    Dim nFavId As Integer
    Dim nodFavorite As TreeNode
    Dim nodFavoriteParent As TreeNode

    objItem = SelectedFavorite()
    If objItem IsNot Nothing Then
      ' Items with an ID of 0 or below cannot be deleted, and that includes the root.
      If objItem.ID > 0 Then
        bFolder = (objItem.GetType Is GetType(CFavoriteItemFolder))
        If bFolder Then
          szWarning = "Would you like to delete this folder?  Deleting this folder will also delete everything inside the folder."
        Else
          szWarning = "Would you like to delete this favorite?"
        End If
        If MessageBox.Show(szWarning, m_objEngine.ApplicationName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
          nFavId = objItem.ID
          objParent = objItem.ParentFavorite
          ' The item is removed from its parent collection by ID, and its node is then detached
          ' directly instead of rebuilding the tree.
          objParent.Items.Remove(nFavId)
          nodFavorite = tvGroup.SelectedNode
          nodFavoriteParent = nodFavorite.Parent
          nodFavoriteParent.Nodes.Remove(nodFavorite)
          ' Selection moves to the first remaining sibling, or to the parent folder when that
          ' folder is now empty.
          If nodFavoriteParent.FirstNode IsNot Nothing Then
            tvGroup.SelectedNode = nodFavoriteParent.FirstNode
            EnableButtons()
          Else
            tvGroup.SelectedNode = nodFavoriteParent
          End If
          m_bChanges = True
        End If
      End If
    End If

  End Sub

  Private Sub MoveFavorite()
    Dim objItem As CFavoriteItem
    Dim objFolder As CFavoriteItemFolder
    Dim objFolderTo As CFavoriteItemFolder
    Dim frmFavorites As frmFavoritesSelectFolder
    Dim bMove As Boolean

    objItem = SelectedFavorite()
    If objItem IsNot Nothing Then
      If objItem.ID > 0 Then
        If objItem.GetType Is GetType(CFavoriteItemFolder) Then
          objFolder = CType(objItem, CFavoriteItemFolder)
        End If

        ' A folder being moved is passed as the hide folder, so the picker refuses it and its
        ' subfolders. The current parent is passed as the disable folder.
        objFolderTo = objItem.ParentFavorite
        frmFavorites = New frmFavoritesSelectFolder(m_objEngine, objFolder, objFolderTo)
        ' The chosen folder is read before the picker is closed and disposed, because
        ' FavoriteFolder reads the picker's tree selection.
        bMove = (SetupModalDialog(frmFavorites, False, Me) = System.Windows.Forms.DialogResult.OK)
        Application.DoEvents()
        If bMove Then
          objFolderTo = frmFavorites.FavoriteFolder
        End If
        frmFavorites.Close()
        frmFavorites.Dispose()

        If bMove Then
          Dim nodMoved As TreeNode
          Dim nodFavorites As TreeNode
          Dim szNewName As String
          Dim nFavId As Integer
          Dim objFolderParent As CFavoriteItemFolder

          ' The name is made unique in the destination folder. Example: moving "Sales" into a
          ' folder that already holds "Sales" but not "Sales 2" renames it "Sales 2".
          szNewName = GetUniqueName(objFolderTo, objItem.Name)
          nFavId = objItem.ID
          objItem.Name = szNewName
          objFolderParent = objItem.ParentFavorite
          objFolderParent.Items.Remove(nFavId)
          objFolderTo.Items.Add(objItem)
          ' A move rebuilds the whole tree from the root and then finds the moved item again by ID
          ' to select it and scroll to it. If the item is not found, the root is selected.
          nodFavorites = PopulateFavorites(tvGroup, m_objEngine.Favorites, Nothing, mc_szFavorites, mc_nRootID, True)
          nodFavorites.ExpandAll()
          nodMoved = TreeviewFindNode(tvGroup, objItem.ID, nodFavorites)
          If nodMoved Is Nothing Then
            tvGroup.SelectedNode = nodFavorites
          Else
            tvGroup.SelectedNode = nodMoved
          End If
          If nodMoved IsNot Nothing Then
            nodMoved.EnsureVisible()
          End If
          m_bChanges = True
        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' Delete, move and rename need an item other than the root. All four buttons are disabled while
  ''' a label is being edited, so no other action starts in the middle of an edit.
  ''' </summary>
  Private Sub EnableButtons()
    Dim objItem As CFavoriteItem
    Dim bFolder As Boolean
    Dim bExists As Boolean
    Dim bEditing As Boolean

    objItem = SelectedFavorite()
    bFolder = (objItem.GetType Is GetType(CFavoriteItemFolder))
    bExists = (objItem.ID <> mc_nRootID)

    If objItem IsNot Nothing Then
      bEditing = tvGroup.SelectedNode.IsEditing
    End If
    cmdDelete.Enabled = (bExists And Not bEditing)
    cmdMove.Enabled = (bExists And Not bEditing)
    cmdRename.Enabled = (bExists And Not bEditing)
    cmdOK.Enabled = (objItem IsNot Nothing And Not bEditing)

  End Sub

  ''' <summary>
  ''' Reads the item ID stored in the node's Tag. The root ID returns the Favorites folder, any
  ''' other ID is searched for with FindItem, and a Nothing node returns Nothing.
  ''' </summary>
  Private Function SelectedFavorite(ByVal nodSelected As TreeNode) As CFavoriteItem
    Dim nFavoriteID As Integer

    If nodSelected IsNot Nothing Then
      nFavoriteID = CInt(nodSelected.Tag)

      If nFavoriteID = mc_nRootID Then
        SelectedFavorite = m_objEngine.Favorites
      Else
        SelectedFavorite = m_objEngine.Favorites.FindItem(nFavoriteID)
      End If
    End If

  End Function

  Private Function SelectedFavorite() As CFavoriteItem
    Dim nodSelected As TreeNode

    nodSelected = tvGroup.SelectedNode
    SelectedFavorite = SelectedFavorite((nodSelected))
  End Function

  Private Sub frmFavoritesManage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim nodFavorites As TreeNode
    Dim nodSelected As TreeNode

    nodFavorites = PopulateFavorites(tvGroup, m_objEngine.Favorites, Nothing, mc_szFavorites, mc_nRootID, True)
    nodFavorites.ExpandAll()
    ' The whole tree is expanded. If the caller passed a folder, its node is selected, and the
    ' root is selected when that folder is not found.
    If m_objFavFolder IsNot Nothing Then
      nodSelected = TreeviewFindNode(tvGroup, m_objFavFolder.ID, nodFavorites)
      If nodSelected IsNot Nothing Then
        nodFavorites = nodSelected
      End If
    End If
    tvGroup.SelectedNode = nodFavorites

    EnableButtons()

  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    If m_bChanges Then
      Me.DialogResult = System.Windows.Forms.DialogResult.OK
    Else
      Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End If

  End Sub

  Private Sub cmdRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRename.Click
    RenameFavorite()

  End Sub

  Private Sub tvGroup_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvGroup.AfterSelect
    EnableButtons()

  End Sub

  ''' <summary>
  ''' e.Label is Nothing when the user cancels or leaves the text unchanged. In that case nothing is
  ''' saved, but label editing is still switched off below.
  ''' </summary>
  Private Sub tvGroup_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvGroup.AfterLabelEdit
    Dim objItem As CFavoriteItem
    Dim szName As String
    Dim objItemDuplicate As CFavoriteItem

    objItem = SelectedFavorite(e.Node)

    szName = e.Label
    If (szName IsNot Nothing) Then
      ' A blank or all-space name is rejected, and the node keeps its old text.
      If (szName.Trim().Length() = 0) Then
        MessageBox.Show("Please enter a name for the selected favorite and try again.", m_objEngine.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        e.CancelEdit = True
      Else
        ' Names must be unique within the parent folder. Finding the item itself counts as no
        ' clash, so keeping the same name passes.
        objItemDuplicate = objItem.ParentFavorite.Items.Find(szName)
        If objItemDuplicate Is Nothing OrElse objItemDuplicate.ID = objItem.ID Then
          ' The edit is committed to the node before the new name is saved through Update.
          e.Node.EndEdit(False)
          objItem.Name = szName
          objItem.Update()
          m_bChanges = True
        Else
          MessageBox.Show("There already is a favorite with the same name in this folder.  Please enter another name and try again.", m_objEngine.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
          e.CancelEdit = True
        End If
      End If

    End If
    ' Runs on every outcome, so labels stay read-only until RenameFavorite is called again.
    tvGroup.LabelEdit = False
    EnableButtons()

  End Sub

  Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
    DeleteFavorite()

  End Sub

  ''' <summary>
  ''' On this form the OK button creates a new folder at the selection.
  ''' </summary>
  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    CreateFolder()

  End Sub

  Private Sub cmdMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMove.Click
    MoveFavorite()

  End Sub
End Class
