''' <summary>
''' Modal picker that shows the favorites in a tree and lets the user choose a destination folder.
''' After an OK result, the caller reads the choice through FavoriteFolder. The constructor takes a
''' folder to hide and a folder to disable. EnableButtons runs on load and on every selection
''' change, and it keeps OK disabled when the selected node is the disable folder or lies anywhere
''' beneath the hide folder.
''' </summary>
Public Class frmFavoritesSelectFolder

  Public Sub New(ByVal objEngine As CReportEngine, ByVal objFolderHide As CFavoriteItemFolder, ByVal objFolderDisable As CFavoriteItemFolder)
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    SetupForm(objEngine, objFolderHide, objFolderDisable)

  End Sub

  Private m_objEngine As CReportEngine
  Private m_objFolderHide As CFavoriteItemFolder
  Private m_objFolderDisable As CFavoriteItemFolder

  Private Const mc_nRootID As Integer = 0
  Private Const mc_szFavorites As String = "Favorites"

  Private Sub SetupForm(ByVal objEngine As CReportEngine, ByVal objFolderHide As CFavoriteItemFolder, ByVal objFolderDisable As CFavoriteItemFolder)
    m_objEngine = objEngine
    m_objFolderHide = objFolderHide
    m_objFolderDisable = objFolderDisable

    tvGroup.Scrollable = True

  End Sub

  ''' <summary>
  ''' Node Tags hold item IDs, with 0 for the root. Any other ID is looked up with FindItem and cast
  ''' to a folder.
  ''' </summary>
  Private Function SelectedFavorite(ByVal nodSelected As TreeNode) As CFavoriteItemFolder
    Dim nFavoriteID As Integer

    If nodSelected IsNot Nothing Then
      nFavoriteID = CInt(nodSelected.Tag)

      If nFavoriteID = mc_nRootID Then
        Return m_objEngine.Favorites
      Else
        Return CType(m_objEngine.Favorites.FindItem(nFavoriteID), CFavoriteItemFolder)
      End If
    End If

  End Function

  Private Function SelectedFavorite() As CFavoriteItem
    Dim nodSelected As TreeNode

    nodSelected = tvGroup.SelectedNode
    Return SelectedFavorite((nodSelected))
  End Function

  ''' <summary>
  ''' Depends on the tree's current selection, so it must be read before the form is closed and
  ''' disposed.
  ''' </summary>
  Public ReadOnly Property FavoriteFolder() As CFavoriteItemFolder
    Get
      FavoriteFolder = CType(SelectedFavorite, CFavoriteItemFolder)
    End Get
  End Property

  Private Sub EnableButtons()
    Dim objFolder As CFavoriteItemFolder
    Dim objFolder2 As CFavoriteItemFolder
    Dim bEnable As Boolean

    objFolder = CType(SelectedFavorite(), CFavoriteItemFolder)
    bEnable = (objFolder IsNot Nothing)
    If bEnable Then
      If m_objFolderDisable IsNot Nothing Then
        If objFolder.ID = m_objFolderDisable.ID Then
          bEnable = False
        End If
      End If

      ' Walks up from the selected folder through its parents. If the hide folder is met, the
      ' selection is that folder or lies inside it. Example: with A hidden and A/B/C selected, the
      ' loop checks C, then B, then A, and disables OK.
      If m_objFolderHide IsNot Nothing Then
        objFolder2 = objFolder
        Do While objFolder2 IsNot Nothing
          If objFolder2.ID = m_objFolderHide.ID Then
            bEnable = False
            Exit Do
          End If
          objFolder2 = objFolder2.ParentFavorite
        Loop
      End If
    End If

    cmdOK.Enabled = bEnable

  End Sub

  Private Sub frmFavoritesManage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim nodFavorites As TreeNode

    ' The whole tree is loaded from the root and expanded. The root is selected first, and it is a
    ' valid destination unless it is the disable folder.
    nodFavorites = PopulateFavorites(tvGroup, m_objEngine.Favorites, Nothing, mc_szFavorites, mc_nRootID, False)
    nodFavorites.ExpandAll()
    tvGroup.SelectedNode = nodFavorites

    EnableButtons()

  End Sub

  Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

  End Sub

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    ' OK sets a dialog result only when a node is selected.
    If tvGroup.SelectedNode IsNot Nothing Then
      Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End If

  End Sub

  Private Sub tvGroup_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvGroup.AfterSelect
    EnableButtons()

  End Sub
End Class
