' Adds a "Chelsea" submenu with import and export entries to the host's other-plugins menu, and
' opens the matching forms as MDI children of the host's main form. Initialize must run before
' either menu handler or Friend accessor, since they all read the stored host. Close detaches the
' submenu and drops the host. The forms receive this instance and reach the host, tournament and
' engine through the Friend accessors.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports System.Windows.Forms

''' -----------------------------------------------------------------------------
''' Project	 : TPPChelsea
''' Class	 : TPPChelsea
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Each TPP plug-in module must contain a class that implements the
''' <see cref="ITPPPlugIn"></see> interface.  The class does not have to be public.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class TPPChelsea
    Implements ITPPPlugIn

    ''' <summary>
    ''' Set by Initialize and cleared by Close; the handlers and Friend accessors use it without a
    ''' null check.
    ''' </summary>
    Private m_objHost As ITPPHost
    Private m_objMenuRoot As MenuItem
    Private m_objMenuImport As MenuItem
    Private m_objMenuExport As MenuItem

#Region " Menu event handlers "

    Private Sub MenuItemImport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frmImport As New frmChelseaImport(Me)
        GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(frmImport, m_objHost.MainForm)
    End Sub

    Private Sub MenuItemExport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frmExport As New frmChelseaExport(Me)
        ' The export form reports through LoadedOK whether it could load; on False the user is
        ' told to build pairings, and the form is closed and disposed without being shown.
        If CBool(frmExport.LoadedOK()) = True Then
            GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(frmExport, m_objHost.MainForm)
        Else
            MessageBox.Show("Pairings must exist before you can export to Chelsea.  Please build pairings and try again.", m_objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            frmExport.Close()
            frmExport.Dispose()
        End If
    End Sub

#End Region

#Region " ITPPPlugIn Interface Implementation "

    Public Function Close() As Boolean Implements ITPPPlugIn.Close
        ' Removing the submenu from its parent means a later Initialize adds a fresh one. The
        ' guard lets Close succeed even if Initialize never ran.
        If Not m_objMenuRoot Is Nothing Then
            m_objMenuRoot.Parent.MenuItems.Remove(m_objMenuRoot)
        End If
        m_objMenuRoot = Nothing
        m_objHost = Nothing
        Return True
    End Function

    Public Sub Initialize(ByVal objHost As ITPPHost) Implements ITPPPlugIn.Initialize
        m_objHost = objHost
        Dim objMenu As MenuItem

        objMenu = m_objHost.FindMenu(TPPHostMenu.OtherPlugins)
        m_objMenuRoot = New MenuItem("Chelsea")
        objMenu.MenuItems.Add(m_objMenuRoot)
        With m_objMenuRoot.MenuItems
            m_objMenuImport = New MenuItem("Import From Chelsea", New EventHandler(AddressOf MenuItemImport_Click))
            m_objMenuExport = New MenuItem("Export to Chelsea", New EventHandler(AddressOf MenuItemExport_Click))
            .Add(m_objMenuImport)
            .Add(m_objMenuExport)
        End With
    End Sub

    Public ReadOnly Property Name() As String Implements ITPPPlugIn.Name
        Get
            Return "TPP Chelsea Interface"
        End Get
    End Property

    Public Function Show() As DialogResult Implements ITPPPlugIn.Show
    End Function

    Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange
        ' True only when a host is set and it has a current tournament; otherwise the whole
        ' submenu is disabled.
        Dim bLoaded As Boolean = (Not m_objHost Is Nothing AndAlso Not m_objHost.Tournament Is Nothing)

        If Not m_objMenuRoot Is Nothing Then
            m_objMenuRoot.Enabled = bLoaded
        End If
    End Sub

#End Region

    Friend Function Host() As ITPPHost
        Host = m_objHost
    End Function

    Friend Sub SetProgressBar(ByVal szText As String, ByVal nValue As Integer)
        m_objHost.SetProgressBar(szText, nValue)
    End Sub

    Friend Function Tournament() As CTournament
        Tournament = m_objHost.Tournament
    End Function

    Friend Function TPPEngine() As CTPPEngine
        TPPEngine = m_objHost.TPPEngine
    End Function

#Region " Test Functions For Debugging "

    Public Sub TestExport()
        ' Both handlers ignore sender and event arguments, so passing Me and Nothing is enough to
        ' drive them directly.
        MenuItemExport_Click(Me, Nothing)
    End Sub

    Public Sub TestImport()
        MenuItemImport_Click(Me, Nothing)
    End Sub

#End Region

End Class
