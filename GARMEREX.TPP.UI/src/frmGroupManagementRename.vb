''' <summary>
''' A dialog that asks for one name, showing the caller's label, title and optional previous name,
''' and lets the caller read the typed text back through NewName. OK is enabled only while the box
''' holds text that the group cache's Find does not match, and the check runs at setup and on every
''' keystroke. Because the previous name is checked like any other, OK starts disabled whenever that
''' name is already in the cache.
''' </summary>
Public Class frmGroupManagementRename
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal szName As String, ByVal szTitle As String, ByVal objCache As CGroupCache, Optional ByVal szOldName As String = Nothing)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(szName, szTitle, objCache, szOldName)
    End Sub

#End Region

    Private m_objCache As CGroupCache

    Private Sub SetupForm(ByVal szName As String, ByVal szTitle As String, ByVal objCache As CGroupCache, Optional ByVal szOldName As String = Nothing)
        modGenericFunctions.SetWaitCursor(True)

        m_objCache = objCache
        lblName.Text = szName & ":"
        txtName.Text = szOldName
        Me.Text = szTitle
        EnableOK()

        modGenericFunctions.SetWaitCursor(False)
    End Sub

    ''' <summary>
    ''' For example, empty text disables OK without asking the cache, and a name that Find returns
    ''' an item for also disables it.
    ''' </summary>
    Private Sub EnableOK()
        If txtName.Text Is Nothing OrElse txtName.Text.Length = 0 Then
            cmdOK.Enabled = False
        Else
            Dim objFind As CGroupCacheItem
            objFind = m_objCache.Find(txtName.Text)
            cmdOK.Enabled = (objFind Is Nothing)
        End If
    End Sub

    Public ReadOnly Property NewName() As String
        Get
            Return txtName.Text
        End Get
    End Property

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        EnableOK()
    End Sub
End Class
