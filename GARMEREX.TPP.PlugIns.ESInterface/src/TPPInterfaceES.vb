' Adds this plug-in's commands to the host's master player menu and opens the matching MDI child
' forms when they are clicked. Initialize stores the host, finds the menu and inserts two items
' and a separator at its top. Close removes those items and drops the host reference.
' TournamentChange enables or disables the insert item as tournaments come and go. The Friend
' helpers let forms built with this instance reach the host, its tournament and its engine, so
' Initialize must run before any of them.
Option Strict On
Option Explicit On 

Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer

#Region "TPPInterfaceES"
Public Class TPPInterfaceES
    Implements ITPPPlugIn

    ''' <summary>
    ''' Set in Initialize and cleared in Close; every helper below dereferences it without a check.
    ''' </summary>
    Private m_objHost As ITPPHost

    Private m_objMenuRoot As MenuItem
    Private m_objMenuItemInsert As MenuItem
    Private m_objMenuItemSep As MenuItem
    Private m_objMenuItemEO As MenuItem

    Friend ClubData As CClubDataViaWeb

    Private Sub MenuItemInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim obj As New frmTPlayerFromES(Me)
        GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(obj, m_objHost.MainForm)
    End Sub

    Private Sub MenuItemEO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim obj As New frmTPlayerFromEOWeb(Me)
        ' A form that failed to load is closed and disposed instead of being shown as a child
        ' window.
        If obj.LoadedOK Then
            GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(obj, m_objHost.MainForm)
        Else
            obj.Close()
            obj.Dispose()
        End If
    End Sub

    Public Function Close() As Boolean Implements ITPPPlugIn.Close

        ' Each item is removed only if it exists, so Close also works when Initialize never ran or
        ' stopped partway.
        If (Not m_objMenuRoot Is Nothing) Then
            If (Not m_objMenuItemInsert Is Nothing) Then
                m_objMenuRoot.MenuItems.Remove(m_objMenuItemInsert)
            End If
            If (Not m_objMenuItemEO Is Nothing) Then
                m_objMenuRoot.MenuItems.Remove(m_objMenuItemEO)
            End If
            If (Not m_objMenuItemSep Is Nothing) Then
                m_objMenuRoot.MenuItems.Remove(m_objMenuItemSep)
            End If

        End If
        m_objMenuItemInsert = Nothing
        m_objMenuItemEO = Nothing
        m_objMenuItemSep = Nothing
        m_objHost = Nothing
        Return True

    End Function

    Public Sub Initialize(ByVal objHost As ITPPHost) Implements ITPPPlugIn.Initialize
        m_objHost = objHost

        ' The result is used without a check, so the host must supply this menu.
        m_objMenuRoot = m_objHost.FindMenu(TPPHostMenu.MasterPlayer)

        ' Inserting at indices 0, 1 and 2 puts the club list item first, the insert item second
        ' and the separator third, above the menu's existing entries.
        m_objMenuItemEO = New MenuItem("Add/Remove Players from Club List", New EventHandler(AddressOf MenuItemEO_Click))
        m_objMenuRoot.MenuItems.Add(0, m_objMenuItemEO)

        m_objMenuItemInsert = New MenuItem("Insert Players via GARMEREX Number", New EventHandler(AddressOf MenuItemInsert_Click))
        m_objMenuRoot.MenuItems.Add(1, m_objMenuItemInsert)

        m_objMenuItemSep = New MenuItem("-")
        m_objMenuRoot.MenuItems.Add(2, m_objMenuItemSep)

    End Sub

    ReadOnly Property Name() As String Implements ITPPPlugIn.Name
        Get
            Name = "Interface with Enterprise Server"
        End Get
    End Property

    ''' <summary>
    ''' With no body, this returns the enum's zero value, DialogResult.None.
    ''' </summary>
    Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show

    End Function

    Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange
        If Not m_objMenuItemInsert Is Nothing Then
            ' Inserting players needs an open tournament; the club list item stays enabled either
            ' way.
            m_objMenuItemInsert.Enabled = (Not m_objHost.Tournament Is Nothing)
        End If

    End Sub

    '-----------------------------------------------------------------------------
    ' Utility methods,  needed by HHCP Forms
    '
    Friend Function Host() As ITPPHost
        Return m_objHost
    End Function
    Friend Sub SetProgressBar(ByVal szText As String, ByVal nValue As Integer)
        m_objHost.SetProgressBar(szText, nValue)
    End Sub
    Friend Function Tournament() As CTournament
        ' A host tournament of another type makes CType throw; Nothing passes through as Nothing.
        Return CType(m_objHost.Tournament, CTournament)
    End Function
    Friend Function TPPEngine() As CTPPEngine
        Return CType(m_objHost.TPPEngine, CTPPEngine)
    End Function

    Public Sub Test()
        ' Runs the club list command directly, without a menu click.
        MenuItemEO_Click(Me, Nothing)
    End Sub
End Class
#End Region
