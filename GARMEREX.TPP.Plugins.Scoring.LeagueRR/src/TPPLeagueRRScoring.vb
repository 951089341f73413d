' Adds a "Round Robin / League Scoring" entry to the host's Scoring menu and opens the scoring
' form when it is clicked. Initialize must run first, because it stores the host that Tournament,
' TPPEngine, Show and Close all read through. Initialize also inserts a separator and the menu
' item. Close removes both items and clears the host reference, so Show relies on being called
' between Initialize and Close.
Imports GARMEREX.DotNet.BusinessLayer
Imports System.ComponentModel
Imports System.Windows.Forms
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities.Forms
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.PlugIn

Public Class TPPLeagueRRScoring
#Region "Variables"
    Implements ITPPPlugIn

    Private m_objHost As ITPPHost
    Private m_objMenuRoot As MenuItem
    Private m_objMenuItem As MenuItem
    Private m_objMenuItemSep As MenuItem
#End Region
#Region "Properties"
#Region "Host Properties"
    Public ReadOnly Property Name() As String Implements ITPPPlugIn.Name
        Get
            Return "Round Robin / League Scoring"
        End Get
    End Property

    Friend Function Host() As ITPPHost
        Return m_objHost
    End Function

    Friend Function Tournament() As CTournament
        Return m_objHost.Tournament
    End Function

    Friend Function TPPEngine() As CTPPEngine
        Return m_objHost.TPPEngine
    End Function
#End Region
#End Region
#Region "Public Functions"
    Private Sub MenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Show()
    End Sub

    Public Function Close() As Boolean Implements ITPPPlugIn.Close
        'Remove our menu item from the TPP's menu
        m_objMenuRoot.MenuItems.Remove(m_objMenuItem)

        'Remove the separator too
        m_objMenuRoot.MenuItems.Remove(m_objMenuItemSep)
        m_objMenuItem = Nothing
        m_objMenuItemSep = Nothing
        m_objHost = Nothing

        Return True
    End Function

    Public Sub Initialize(ByVal objHost As GARMEREX.TPP.Infrastructure.PlugIn.ITPPHost) Implements ITPPPlugIn.Initialize
        Dim objMenuStart As MenuItem

        m_objHost = objHost

        'Find our Extras menu
        m_objMenuRoot = m_objHost.FindMenu(TPPHostMenu.Scoring)

        'Find the last menu item on that menu
        objMenuStart = FindMenuItem(m_objMenuRoot, "-", 1)

        'Create the separator and add it
        m_objMenuItemSep = New MenuItem("-")
        ' Both items go in at the same index, objMenuStart.Index + 1, so the menu item added
        ' second pushes the separator down. For example, if objMenuStart is at index 3, the
        ' separator goes to 4, then the item takes 4 and the separator moves to 5.
        m_objMenuRoot.MenuItems.Add(objMenuStart.Index + 1, m_objMenuItemSep)

        'Create the menu item
        m_objMenuItem = New MenuItem("Round Robin / League Scoring", New EventHandler(AddressOf MenuItem_Click))
        m_objMenuRoot.MenuItems.Add(objMenuStart.Index + 1, m_objMenuItem)
    End Sub

    Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show
        Dim frmScore As New frmRoundRobinScoring(Me)

        ' When LoadedOK is false, the form is closed and disposed rather than shown, and the user
        ' is told there is nothing to score.
        If frmScore.LoadedOK Then
            SetupMDIChildForm(frmScore, m_objHost.MainForm)
        Else
            MessageBox.Show("There are no Round Robin or League Play rounds to be scored in this tournament.", m_objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            frmScore.Close()
            frmScore.Dispose()
        End If
    End Function

    ''' <summary>
    ''' Left empty, since the plugin holds only host and menu references and no per-tournament state
    ''' to reset.
    ''' </summary>
    Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange
    End Sub
#End Region

#Region "Debugging Functions"
    Public Sub Test()
        Me.Show()
    End Sub
#End Region
End Class
