' Adds an "Email Players" entry, preceded by a separator, to the host's Player menu and opens the
' email form as an MDI child of the host's main window when it is clicked. Initialize must run
' first, because it stores the host and the menu root that every other member relies on. The form
' gets this plugin instance so it can read the host, tournament and engine through the Friend
' accessors. Close takes back out only the two items Initialize added.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.PlugIn

Public Class TPPEmailPlayers
    Implements ITPPPlugIn
    Private m_objHost As ITPPHost
    Private m_objMenuRoot As System.Windows.Forms.MenuItem
    Private m_objMenuItem As System.Windows.Forms.MenuItem
    Private m_objMenuItemSep As System.Windows.Forms.MenuItem

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Show()
    End Sub

    Public Function Close() As Boolean Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Close
        ' Needs the m_objMenuRoot stored by Initialize, and removes only the items added there.
        m_objMenuRoot.MenuItems.Remove(m_objMenuItem)
        m_objMenuRoot.MenuItems.Remove(m_objMenuItemSep)
        m_objMenuItem = Nothing
        m_objMenuItemSep = Nothing
        m_objHost = Nothing
        Close = True
    End Function

    Public Sub Initialize(ByVal objHost As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost) Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Initialize
        m_objHost = objHost
        m_objMenuRoot = m_objHost.FindMenu(GARMEREX.TPP.Infrastructure.PlugIn.TPPHostMenu.Player)

        ' The separator goes in ahead of the item so the entry stands apart from the menu's
        ' existing items.
        m_objMenuItemSep = New System.Windows.Forms.MenuItem("-")
        With m_objMenuRoot
            .MenuItems.Add(m_objMenuItemSep)
            m_objMenuItem = New System.Windows.Forms.MenuItem("Email Players", AddressOf MenuItem_Click)
            .MenuItems.Add(m_objMenuItem)
        End With
    End Sub

    Public ReadOnly Property Name() As String Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Name
        Get
            Name = "Email Players"
        End Get
    End Property

    Public Function Show() As System.Windows.Forms.DialogResult Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Show
        ' The form gets this instance so it can call Host, Tournament and TPPEngine.
        Dim frm As New frmEmail(Me)
        GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(frm, m_objHost.MainForm)
    End Function

    Public Sub TournamentChange() Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.TournamentChange
    End Sub

    Friend Function Host() As ITPPHost
        Host = m_objHost
    End Function

    Friend Function Tournament() As CTournament
        ' CType raises an exception if the host's tournament is not a CTournament.
        Tournament = CType(m_objHost.Tournament, CTournament)
    End Function

    Friend Function TPPEngine() As CTPPEngine
        TPPEngine = CType(m_objHost.TPPEngine, CTPPEngine)
    End Function

    Public Sub Test()
        Show()
    End Sub
End Class
