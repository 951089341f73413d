' Adds a "Reassign Tees" command to the host's Tournament menu and, when it is clicked, opens the
' reassignment form as an MDI child of the host's main window. Initialize must run first, because
' it stores the host that Close, TournamentChange and the Friend accessors use.
Imports GARMEREX.Infrastructure
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure.PlugIn

Public Class TPPReassignTees
  Implements ITPPPlugIn
  Private m_objHost As ITPPHost
  Private m_objMenuRoot As MenuItem
  Private m_objMenuItem As MenuItem

#Region "ITPPPlugIn Implementation"

  Private Sub MenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Me.Show()
  End Sub

  Public Function Close() As Boolean Implements ITPPPlugIn.Close
    Me.m_objMenuRoot.MenuItems.Remove(Me.m_objMenuItem)
    Me.m_objMenuItem = Nothing
    Me.m_objHost = Nothing
    Return True
  End Function

  Public Sub Initialize(ByVal objHost As ITPPHost) Implements ITPPPlugIn.Initialize
    Me.m_objHost = objHost
    Me.m_objMenuRoot = Me.m_objHost.FindMenu(TPPHostMenu.Tournament)
    Me.m_objMenuItem = New MenuItem("Reassign Tees", AddressOf MenuItem_Click)
    ' Inserts at index 1 of the Tournament menu rather than appending; Close removes this same
    ' item.
    Me.m_objMenuRoot.MenuItems.Add(1, Me.m_objMenuItem)
  End Sub

  Public ReadOnly Property Name() As String Implements ITPPPlugIn.Name
    Get
      Name = "Reassign Tees"
    End Get
  End Property


  Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show
    Dim frm As New frmReassignTees(Me)
    Forms.SetupMDIChildForm(frm, Me.m_objHost.MainForm)
  End Function

  Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange
    If Not m_objMenuItem Is Nothing Then
      ' The command stays disabled while the host has no tournament loaded.
      m_objMenuItem.Enabled = Not Me.m_objHost.Tournament Is Nothing
    End If
  End Sub

#End Region

#Region "Internal Methods"

  ''' <summary>
  ''' These accessors let the plug-in's forms reach the host, tournament and engine through this
  ''' object.
  ''' </summary>
  Friend Function Host() As ITPPHost
    Return Me.m_objHost
  End Function

  Friend Function Tournament() As CTournament
    Return Me.m_objHost.Tournament
  End Function

  Friend Function TPPEngine() As CTPPEngine
    Return Me.m_objHost.TPPEngine
  End Function
#End Region

End Class
