' Adds player import and export to the host application's menus as a plug-in. Initialize stores
' the host, looks up the Player, MasterPlayer and PlayerAdvancedAdd menus and inserts its own
' items into them, and Close removes those same items and drops the host. Each click handler
' builds a form, passes this object so the form can reach the host through the Friend accessors,
' and opens it as an MDI child of the host's main form. TournamentChange enables the tournament
' items only while a tournament is open. Initialize must run first, since the handlers and
' accessors dereference the stored host.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports System.Windows.Forms

Public Class TPPPlayerImportExport
    Implements ITPPPlugIn

    ''' <summary>
    ''' Set by Initialize and cleared by Close; the click handlers and Friend accessors all read it.
    ''' </summary>
    Private m_objHost As ITPPHost = Nothing

    ''' <summary>
    ''' The three root fields hold host menus found in Initialize; the other items are created by
    ''' this plug-in and kept so Close can remove exactly them from the menus they went into.
    ''' </summary>
    Private m_objMenuRootAdd As System.Windows.Forms.MenuItem
    Private m_objMenuRoot As System.Windows.Forms.MenuItem
    Private m_objMenuImport As System.Windows.Forms.MenuItem
    Private m_objMenuExport As System.Windows.Forms.MenuItem
    Private m_objMenuSep As System.Windows.Forms.MenuItem
    Private m_objMenuCustom As System.Windows.Forms.MenuItem
    Private m_objMenuCustomSep As System.Windows.Forms.MenuItem

    Private m_objMenuRootMaster As System.Windows.Forms.MenuItem
    Private m_objMenuMasterSep As System.Windows.Forms.MenuItem
    Private m_objMenuMasterImport As System.Windows.Forms.MenuItem
    Private m_objMenuMasterExport As System.Windows.Forms.MenuItem

    '**********************************************
    Private Sub MenuItemImportMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Master-menu handlers pass True to the form constructor and tournament-menu handlers pass
        ' False, so one form class serves both menus.
        Dim objForm As frmPlayerImport
        objForm = New frmPlayerImport(Me, True)
        Forms.SetupMDIChildForm(objForm, m_objHost.MainForm)
    End Sub

    '**********************************************
    Private Sub MenuItemExportMaster_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objForm As frmPlayerExport
        objForm = New frmPlayerExport(Me, True)
        Forms.SetupMDIChildForm(objForm, m_objHost.MainForm)
    End Sub

    '**********************************************
    Private Sub MenuItemImport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objForm As frmPlayerImport
        objForm = New frmPlayerImport(Me, False)
        Forms.SetupMDIChildForm(objForm, m_objHost.MainForm)
    End Sub

    '**********************************************
    Private Sub MenuItemExport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objForm As frmPlayerExport
        objForm = New frmPlayerExport(Me, False)
        Forms.SetupMDIChildForm(objForm, m_objHost.MainForm)
    End Sub

    Private Sub MenuItemCustom_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objForm As frmCustomInput
        objForm = New frmCustomInput(Me)
        Forms.SetupMDIChildForm(objForm, m_objHost.MainForm)
    End Sub


    '**********************************************
    Public Function Close() As Boolean Implements ITPPPlugIn.Close
        ' Each group is removed only if its root was found. With the items gone, no click handler
        ' can run after m_objHost is cleared below.
        If m_objMenuRoot IsNot Nothing Then
            m_objMenuRoot.MenuItems.Remove(m_objMenuImport)
            m_objMenuRoot.MenuItems.Remove(m_objMenuExport)
            m_objMenuRoot.MenuItems.Remove(m_objMenuSep)
        End If
        If m_objMenuRootAdd IsNot Nothing Then
            m_objMenuRootAdd.MenuItems.Remove(m_objMenuCustom)
            m_objMenuRootAdd.MenuItems.Remove(m_objMenuCustomSep)
        End If
        If m_objMenuRootMaster IsNot Nothing Then
            m_objMenuRootMaster.MenuItems.Remove(m_objMenuMasterSep)
            m_objMenuRootMaster.MenuItems.Remove(m_objMenuMasterImport)
            m_objMenuRootMaster.MenuItems.Remove(m_objMenuMasterExport)
        End If
        m_objHost = Nothing
        Return True
    End Function

    '**********************************************
    Public Sub Initialize(ByVal objHost As ITPPHost) Implements ITPPPlugIn.Initialize
        Dim menuRootMaster As System.Windows.Forms.MenuItem
        m_objHost = objHost
        ' The code below adds to these menus without checking for Nothing, so it relies on
        ' FindMenu finding each one.
        m_objMenuRoot = m_objHost.FindMenu(TPPHostMenu.Player)
        m_objMenuRootMaster = m_objHost.FindMenu(TPPHostMenu.MasterPlayer)
        m_objMenuRootAdd = m_objHost.FindMenu(TPPHostMenu.PlayerAdvancedAdd)

        ' The MasterPlayer menu's Index, its position within its own parent, is used as the insert
        ' slot in the Player menu below.
        menuRootMaster = m_objHost.FindMenu(TPPHostMenu.MasterPlayer)
        m_objMenuCustom = New System.Windows.Forms.MenuItem("Custom Player Entry", New System.EventHandler(AddressOf MenuItemCustom_Click))
        m_objMenuCustomSep = New System.Windows.Forms.MenuItem("-")
        m_objMenuRootAdd.MenuItems.Add(m_objMenuCustomSep)
        m_objMenuRootAdd.MenuItems.Add(m_objMenuCustom)


        '---- Tournament menu
        m_objMenuExport = New System.Windows.Forms.MenuItem("Export Tournament Players", New System.EventHandler(AddressOf MenuItemExport_Click))
        ' Each item goes into the same slot, pushing earlier ones down: with slot 3, export lands
        ' at 3, then import takes 3, then the separator takes 3, ending as separator, import,
        ' export. A Player menu that is too short gets the item appended instead.
        If m_objMenuRoot.MenuItems.Count > menuRootMaster.Index + 1 Then
            m_objMenuRoot.MenuItems.Add(menuRootMaster.Index + 1, m_objMenuExport)
        Else
            m_objMenuRoot.MenuItems.Add(m_objMenuExport)
        End If

        m_objMenuImport = New System.Windows.Forms.MenuItem("Import Tournament Players", New System.EventHandler(AddressOf MenuItemImport_Click))
        If m_objMenuRoot.MenuItems.Count > menuRootMaster.Index + 1 Then
            m_objMenuRoot.MenuItems.Add(menuRootMaster.Index + 1, m_objMenuImport)
        Else
            m_objMenuRoot.MenuItems.Add(m_objMenuImport)
        End If

        m_objMenuSep = New System.Windows.Forms.MenuItem("-")
        If m_objMenuRoot.MenuItems.Count > menuRootMaster.Index + 1 Then
            m_objMenuRoot.MenuItems.Add(menuRootMaster.Index + 1, m_objMenuSep)
        Else
            m_objMenuRoot.MenuItems.Add(m_objMenuSep)
        End If

        '---- Master Menu
        Dim objPlayerCleanup As MenuItem
        ' The master items go next to Player Cleanup when it exists; otherwise they are appended
        ' as separator, import, export.
        objPlayerCleanup = Forms.FindMenuItem(m_objMenuRootMaster, "Player Cleanup", 1)

        m_objMenuMasterSep = New System.Windows.Forms.MenuItem("-")
        m_objMenuMasterImport = New System.Windows.Forms.MenuItem("Import Players", New System.EventHandler(AddressOf MenuItemImportMaster_Click))
        m_objMenuMasterExport = New System.Windows.Forms.MenuItem("Export Players", New System.EventHandler(AddressOf MenuItemExportMaster_Click))

        'find best place to add this menu entry
        If objPlayerCleanup Is Nothing Then
            m_objMenuRootMaster.MenuItems.Add(m_objMenuMasterSep)
            m_objMenuRootMaster.MenuItems.Add(m_objMenuMasterImport)
            m_objMenuRootMaster.MenuItems.Add(m_objMenuMasterExport)

        Else
            Dim nIndex As Integer
            ' With Player Cleanup at 5, nIndex is 4 and the three inserts at 4 give separator 4,
            ' import 5, export 6, with Player Cleanup pushed to 8.
            nIndex = objPlayerCleanup.Index - 1

            m_objMenuRootMaster.MenuItems.Add(nIndex, m_objMenuMasterExport)
            m_objMenuRootMaster.MenuItems.Add(nIndex, m_objMenuMasterImport)
            m_objMenuRootMaster.MenuItems.Add(nIndex, m_objMenuMasterSep)
        End If

    End Sub

    '**********************************************
    Public ReadOnly Property Name() As String Implements ITPPPlugIn.Name
        Get
            Return "Player Import and Export"
        End Get
    End Property

    '**********************************************
    Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show
    End Function

    '**********************************************
    Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange
        ' Does nothing until Initialize has created the items, and only the tournament items are
        ' toggled.
        If m_objMenuRoot IsNot Nothing Then
            Dim bEnable As Boolean
            bEnable = m_objHost IsNot Nothing AndAlso m_objHost.Tournament IsNot Nothing
            m_objMenuExport.Enabled = bEnable
            m_objMenuImport.Enabled = bEnable
        End If
    End Sub

    ''' <summary>
    ''' These accessors serve the forms that receive this object and are valid only between
    ''' Initialize and Close.
    ''' </summary>
    Friend Function Host() As ITPPHost
        Return m_objHost
    End Function

    Friend Sub SetProgressBar(ByVal szText As String, ByVal nValue As Integer)
        m_objHost.SetProgressBar(szText, nValue)
    End Sub

    Friend Function Tournament() As CTournament
        Return CType(m_objHost.Tournament, CTournament)
    End Function

    Friend Function TPPEngine() As CTPPEngine
        Return CType(m_objHost.TPPEngine, CTPPEngine)
    End Function

    Public Sub Test()
        ' Opens the master import form as its menu click would.
        MenuItemImportMaster_Click(Me, Nothing)
    End Sub

End Class
