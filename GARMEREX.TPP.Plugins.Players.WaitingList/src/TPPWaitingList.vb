Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.PlugIn

''' <summary>
''' Plug-in that adds "Waiting List" to the host's Player menu and opens the waiting list screen
''' as an MDI child. The item is enabled only while a tournament is open.
''' </summary>
Public Class TPPWaitingList
    Implements ITPPPlugIn

    Private m_objHost As ITPPHost
    Private m_objMenuRoot As System.Windows.Forms.MenuItem
    Private m_objMenuItem As System.Windows.Forms.MenuItem

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Show()
    End Sub

    Public Function Close() As Boolean Implements ITPPPlugIn.Close
        If Not m_objMenuRoot Is Nothing Then m_objMenuRoot.MenuItems.Remove(m_objMenuItem)
        m_objMenuItem = Nothing
        m_objHost = Nothing
        Return True
    End Function

    Public Sub Initialize(ByVal objHost As ITPPHost) Implements ITPPPlugIn.Initialize
        m_objHost = objHost
        m_objMenuRoot = m_objHost.FindMenu(TPPHostMenu.Player)
        If Not m_objMenuRoot Is Nothing Then
            m_objMenuItem = New System.Windows.Forms.MenuItem("Waiting List", AddressOf MenuItem_Click)
            m_objMenuRoot.MenuItems.Add(m_objMenuItem)
            TournamentChange()
        End If
    End Sub

    Public ReadOnly Property Name() As String Implements ITPPPlugIn.Name
        Get
            Return "Waiting List"
        End Get
    End Property

    Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show
        Dim frm As New frmWaitingListMgmt(Me)
        GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(frm, m_objHost.MainForm)
    End Function

    Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange
        If Not m_objMenuItem Is Nothing Then
            m_objMenuItem.Enabled = Not (m_objHost.Tournament Is Nothing)
        End If
    End Sub

    Friend Function Host() As ITPPHost
        Return m_objHost
    End Function

    Friend Function Tournament() As CTournament
        Return CType(m_objHost.Tournament, CTournament)
    End Function

    Friend Function TPPEngine() As CTPPEngine
        Return CType(m_objHost.TPPEngine, CTPPEngine)
    End Function
End Class
