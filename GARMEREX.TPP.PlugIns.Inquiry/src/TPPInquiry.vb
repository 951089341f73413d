' Hooks an inquiry command into the host application's menus. Initialize keeps the host and, when
' the host has a handicap-index update menu, adds a "via Inquiry (All Golfers)" item; clicking it
' opens the inquiry form as an MDI child of the host's main window. TournamentChange enables that
' item only while a tournament is loaded. Close removes the item and releases the host.
Option Strict On
Option Explicit On

Imports System
Imports System.Windows.Forms

Imports GARMEREX.Util
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn

Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.Infrastructure.Services
Imports GARMEREX.Infrastructure.Utilities

Public Class TPPInquiry

    Implements ITPPPlugIn

    Private m_objHost As ITPPHost
    Private m_objMenuRoot As MenuItem                               ' Tournament Menu
    Private m_objMenuRootInquiry As MenuItem                        ' Interface\Update GARMEREX Inquiry Menu
    Private m_objMenuItemInquiry As MenuItem                        ' Interface\Update GARMEREX Inquiry\via Inquiry Menu


    ' ** Inquiry menu item clicked - show inquiry form
    Private Sub MenuItemInquiry_Click( _
                    ByVal sender As System.Object, _
                    ByVal e As System.EventArgs)

        ' The form receives this plug-in instance, so it can reach the host through the Friend
        ' accessors below.
        Dim objChild As New frmTPlayerHIUpdateInquiry(Me)

        ' Set up the form as a MDI child and display it.
        GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(objChild, m_objHost.MainForm)

    End Sub

    Public Function Close() As Boolean Implements ITPPPlugIn.Close

        ' disconnect from Tournament Menu if connected
        If m_objMenuRootInquiry IsNot Nothing Then
            ' m_objMenuRootInquiry is set only when Initialize found the parent menu, so this
            ' check also covers the case where no item was ever added.
            m_objMenuRootInquiry.MenuItems.Remove(m_objMenuItemInquiry)
        End If

        ' From here on, Host returns Nothing, and SetProgressBar, Tournament and TPPEngine would
        ' fail on the null host, so they are usable only between Initialize and Close.
        m_objHost = Nothing

        Return True

    End Function

    Public Sub Initialize(ByVal objHost As PlugIn.ITPPHost) Implements ITPPPlugIn.Initialize

        ' save reference to the Host object
        m_objHost = objHost

        ' get the root menu and hook
        m_objMenuRoot = m_objHost.FindMenu(TPPHostMenu.Tournament)
        ' add menu item for the inquiry
        Dim objMenuRootInquiry As MenuItem = m_objHost.FindMenu(TPPHostMenu.PlayerUpdateHandicapIndexes)
        ' With no handicap-index update menu, no item is added and both menu fields stay Nothing,
        ' which TournamentChange and Close both allow for.
        If objMenuRootInquiry IsNot Nothing Then
            m_objMenuRootInquiry = objMenuRootInquiry
            m_objMenuItemInquiry = New MenuItem("via Inquiry (All Golfers)", _
                                        New EventHandler(AddressOf MenuItemInquiry_Click))
            m_objMenuRootInquiry.MenuItems.Add(m_objMenuItemInquiry)
        End If

    End Sub

    Public ReadOnly Property Name() As String Implements ITPPPlugIn.Name
        Get
            Return "Interface with Enterprise Server"
        End Get
    End Property

    Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show

    End Function

    Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange
        If m_objMenuItemInquiry IsNot Nothing AndAlso m_objHost IsNot Nothing Then
            ' With no tournament loaded the item is disabled, so the form cannot be opened without
            ' one.
            m_objMenuItemInquiry.Enabled = (m_objHost.Tournament IsNot Nothing)
        End If

    End Sub

    Friend Function Host() As PlugIn.ITPPHost

        Host = m_objHost

    End Function

    Friend Sub SetProgressBar(ByVal szText As String, ByVal nValue As Integer)

        m_objHost.SetProgressBar(szText, nValue)

    End Sub

    Friend Function Tournament() As BusinessLayer.CTournament

        ' Returns Nothing when no tournament is loaded, and throws if the host's tournament is not
        ' a CTournament.
        Tournament = CType(m_objHost.Tournament, CTournament)

    End Function

    Friend Function TPPEngine() As BusinessLayer.CTPPEngine

        TPPEngine = CType(m_objHost.TPPEngine, CTPPEngine)

    End Function

End Class
