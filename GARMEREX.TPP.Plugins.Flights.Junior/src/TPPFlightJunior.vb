' Adds a "Flights by Gender/Age" entry to the host's Flight menu and, when it is clicked, opens
' the junior flight form as an MDI child of the host's main form. Initialize must run before Show
' or the Friend accessors, since they all read the stored host. Close removes the menu entry and
' drops the host reference. The form is given this plugin object and reaches the host, tournament
' and engine through the Friend accessors.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.Infrastructure.Utilities

Public Class TPPFlightJunior
    Implements ITPPPlugIn

#Region " Plugin Interface "

    Private m_objHost As ITPPHost
    Private m_objMenuRoot As System.Windows.Forms.MenuItem
    Private m_objMenuItem As System.Windows.Forms.MenuItem

    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Show()

    End Sub

    Public Function Close() As Boolean Implements ITPPPlugIn.Close

        ' m_objMenuRoot is only set when Initialize found a menu, so removal is skipped when no
        ' entry was added.
        If Not m_objMenuRoot Is Nothing Then
            m_objMenuRoot.MenuItems.Remove(m_objMenuItem)
        End If
        m_objMenuItem = Nothing
        m_objHost = Nothing
        Return True

    End Function

    Public Sub Initialize(ByVal objHost As ITPPHost) Implements ITPPPlugIn.Initialize

        Dim objMenu As System.Windows.Forms.MenuItem

        m_objHost = objHost

        ' Add the menu item to the Flights menu
        objMenu = m_objHost.FindMenu(TPPHostMenu.Flight)
        ' If the host has no Flight menu, no entry is added and the menu fields stay unset.
        If Not objMenu Is Nothing Then
            ' Prefers the "Create/Remove Flights" submenu and falls back to the Flight menu itself
            ' when that submenu is not found.
            m_objMenuRoot = Forms.FindMenuItem(objMenu, "Create/Remove Flights", 1)
            If m_objMenuRoot Is Nothing Then
                m_objMenuRoot = objMenu
            End If

            m_objMenuItem = New System.Windows.Forms.MenuItem("Flights by Gender/Age", AddressOf MenuItem_Click)
            ' Inserting at index 1 puts the entry second in the menu rather than appending it at
            ' the end.
            m_objMenuRoot.MenuItems.Add(1, m_objMenuItem)

        End If

    End Sub

    Public ReadOnly Property Name() As System.String Implements ITPPPlugIn.Name
        Get
            Return "Flight Junior Tournaments"
        End Get
    End Property

#End Region

    Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show

        Dim objForm As New frmFlightJunior(Me)

        Forms.SetupMDIChildForm(objForm, m_objHost.MainForm)

    End Function

    Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange

    End Sub

    Friend Function Host() As ITPPHost

        Return m_objHost

    End Function

    Friend Function Tournament() As CTournament

        ' CType throws InvalidCastException if the host's tournament is not a CTournament.
        Return CType(m_objHost.Tournament, CTournament)

    End Function

    Friend Function TPPEngine() As CTPPEngine

        Return CType(m_objHost.TPPEngine, CTPPEngine)

    End Function

    Public Sub Test()

        Show()

    End Sub

End Class
