Option Strict On
Option Explicit On 

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.Plugins
Imports System.Windows.Forms

''' <summary>
''' Host plug-in that adds an import item and a separator to the host's Tournament menu and opens
''' the import form from that item. Initialize must run before Close, TournamentChange or any member
''' that reads m_objHost, because they all use the menu and host references it sets.
''' </summary>
Public Class TPPeClubhouse

    Implements ITPPPlugIn

    ''' <summary>
    ''' Created on first use by eClubhouseSettings; read it through that function, not directly, or
    ''' it may still be Nothing.
    ''' </summary>
    Private m_objSettings As CeClubhouseSettings 'holds reference to plugin settings

    Private m_objHost As ITPPHost

    ''' <summary>
    ''' Root belongs to the host and is only released in Close; the import item and separator are
    ''' created here and are removed and disposed in Close.
    ''' </summary>
    Private m_objMenuRoot As MenuItem
    Private m_objMenuImport As MenuItem
    Private m_objMenuSeparator As MenuItem

    Private Const mc_szMenuText As String = "Import Players from eClubhouse Event (Tournament)"

#Region "Event Handlers"

    Private Sub MenuItemImport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objfrm As frmImport
        ' The form gets this plug-in so it can reach the host, the settings and SelectTournament;
        ' it is shown as an MDI child of the host's main window.
        objfrm = New frmImport(Me)
        GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(objfrm, Host.MainForm())
    End Sub

    Private Sub MenuItemPublishPairing_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub MenuItemPublishResults_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

#End Region

#Region " ITPPPlugIn Implementation "

    Public Function Close() As Boolean Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Close

        ' The collection is taken before m_objMenuRoot is cleared further down.
        Dim coll As Menu.MenuItemCollection = m_objMenuRoot.MenuItems

        'remove form from main menu start
        RemoveHandler m_objMenuImport.Click, AddressOf MenuItemImport_Click

        ' Close assumes Initialize ran, since both items are dereferenced without a Nothing check.
        coll.Remove(m_objMenuSeparator)
        coll.Remove(m_objMenuImport)
        m_objMenuSeparator.Dispose()
        m_objMenuImport.Dispose()
        ' The root menu is the host's, so only the reference is dropped; disposing it here would
        ' destroy the host's Tournament menu.
        m_objMenuRoot = Nothing

        'release reference to host
        m_objHost = Nothing

        Return True

    End Function

    Public Sub Initialize(ByVal objHost As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost) Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Initialize

        Dim objMenuItem As Windows.Forms.MenuItem
        Dim nIndex As Integer

        m_objHost = objHost

        'Menu Setup
        m_objMenuRoot = m_objHost.FindMenu(TPPHostMenu.Tournament)

        'create menu items
        'add item after InsertPlayerviaGARMEREX menu items
        objMenuItem = GARMEREX.Infrastructure.Utilities.Forms.FindMenuItem(m_objMenuRoot, _
                "Insert Players via GARMEREX Number", 1)
        ' When the GARMEREX-number item is absent, both new items go at the very top of the
        ' Tournament menu.
        nIndex = 0
        If Not objMenuItem Is Nothing Then
            objMenuItem = GARMEREX.Infrastructure.Utilities.Forms.FindMenuItem(m_objMenuRoot, "-", 1)
            ' Insert just after the found separator: if it sits at index 3, the import item goes
            ' to 4 and the new separator to 5.
            nIndex = objMenuItem.Index + 1
        End If

        'Add Import Players menu item
        m_objMenuImport = New MenuItem(mc_szMenuText)
        m_objMenuRoot.MenuItems.Add(nIndex, m_objMenuImport)

        'add a "-" item after the Import Players menu item
        Dim myMenuItem As MenuItem = New Windows.Forms.MenuItem("-")
        m_objMenuSeparator = myMenuItem
        ' The new separator goes directly below the import item, keeping it apart from the items
        ' that follow.
        m_objMenuRoot.MenuItems.Add(nIndex + 1, myMenuItem)

        'Event handlers
        AddHandler m_objMenuImport.Click, AddressOf MenuItemImport_Click

    End Sub

    Public ReadOnly Property Name() As String Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Name
        Get
            Return "Interface with eClubhouse"
        End Get
    End Property

    Public Function Show() As System.Windows.Forms.DialogResult Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.Show


    End Function

    Public Sub TournamentChange() Implements GARMEREX.TPP.Infrastructure.PlugIn.ITPPPlugIn.TournamentChange

        'set menu enabled status
        If Not m_objMenuRoot Is Nothing Then
            ' This enables or disables the whole host Tournament menu, not just the import item,
            ' depending on whether the host has a current tournament.
            m_objMenuRoot.Enabled = Not m_objHost.Tournament Is Nothing
        End If

    End Sub

#End Region

#Region " Internal procedures/functions visible to the rest of the project "

    ''' <summary>
    ''' Returns the chosen tournament ID, or 0 when the list failed to load or the dialog was
    ''' cancelled. An accepted choice is saved to the settings, so the list preselects it the next
    ''' time.
    ''' </summary>
    Friend Function SelectTournament() As Integer

        Dim objfrm As frmTournaments
        Dim bOK As Boolean
        Dim nTournament As Integer

        objfrm = New frmTournaments(Me)

        If objfrm.IsLoadedOK Then
            bOK = (GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(objfrm, False, Nothing) = _
                                    System.Windows.Forms.DialogResult.OK)

            ' Lets pending window messages, such as repaints after the dialog closes, be handled
            ' before the caller carries on.
            System.Windows.Forms.Application.DoEvents()

            If bOK Then
                nTournament = objfrm.TournamentID
                eClubhouseSettings.TournamentID = objfrm.TournamentID
                eClubhouseSettings.Save()
            Else
                'cancelled
            End If
        Else
            ' When loading failed, the form was never shown, so it is closed and disposed here.
            objfrm.Close()
            objfrm.Dispose()
        End If

        Return nTournament

    End Function

    ''' <summary>
    ''' Lazily creates the settings once; every later call returns the same instance.
    ''' </summary>
    Friend Function eClubhouseSettings() As CeClubhouseSettings
        If m_objSettings Is Nothing Then m_objSettings = New CeClubhouseSettings
        Return m_objSettings
    End Function

    Friend Function Host() As ITPPHost
        Return m_objHost
    End Function

    Friend Sub SetProgressBar(ByVal szText As String, ByVal nValue As Integer)
        m_objHost.SetProgressBar(szText, nValue)
    End Sub

    Friend Function Tournament() As GARMEREX.TPP.BusinessLayer.CTournament
        ' The host exposes the tournament without this concrete type; with Option Strict on an
        ' explicit CType is needed, and it throws if the object is some other type.
        Return CType(m_objHost.Tournament, GARMEREX.TPP.BusinessLayer.CTournament)
    End Function

    Friend Function TPPEngine() As GARMEREX.TPP.BusinessLayer.CTPPEngine
        Return CType(m_objHost.TPPEngine, GARMEREX.TPP.BusinessLayer.CTPPEngine)
    End Function

    Friend ClubData As CClubDataViaWeb


#End Region

#Region " Test Procedures - used for debugging only "


    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Used for testing.  Opens up the form.
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Public Sub Test()
        ' The click handler ignores its arguments, so passing Me and Nothing is enough to open the
        ' import form.
        MenuItemImport_Click(Me, Nothing)
    End Sub

#End Region

End Class
