' Adds a separator and two score-posting commands to the end of the host's Tournament menu, and
' opens a scoring-post form as an MDI child for each command, in CALSAVIA or ES mode. Initialize
' must run first, because it stores the host and creates the menu items that the other members
' use. TournamentChange enables the commands only while the host has a tournament loaded. Close
' removes the items and drops the host reference. The Friend helpers let the form reach host
' services through this plug-in.
Option Explicit On

Imports DataDynamics.ActiveReports.Export

Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities

Public Class TPPPostScoresCALSAVIA
  Implements ITPPPlugIn

  ''' <summary>
  ''' Set by Initialize and cleared by Close; the Friend helpers below dereference it, so they only
  ''' work between those two calls.
  ''' </summary>
  Private m_objHost As ITPPHost
  Private m_objMenuRoot As System.Windows.Forms.MenuItem
  Private m_objMenuItemSep As System.Windows.Forms.MenuItem
  Private m_objMenuItemCALSAVIA As System.Windows.Forms.MenuItem
  Private m_objMenuItemES As System.Windows.Forms.MenuItem

#Region "Host Interface Routines"

  ''' <summary>
  ''' When the form reports that it did not load, the user gets an error message and the form is
  ''' discarded instead of shown.
  ''' </summary>
  Private Sub MenuItemCALSAVIA_Click(sender As Object, e As System.EventArgs)
    Dim frm As New frmScoringPost(Me, frmScoringPost.PostingMode.CALSAVIA)
    If frm.LoadedOK Then
      Forms.SetupMDIChildForm(frm, m_objHost.MainForm)
    Else
      MessageBox.Show("The GARMEREX Handicap Program could not be found on this computer.", m_objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Error)
      frm.Dispose()
      frm.Close()
    End If
  End Sub

  ''' <summary>
  ''' Unlike CALSAVIA mode, ES mode shows the form without checking LoadedOK.
  ''' </summary>
  Private Sub MenuItemES_Click(sender As Object, e As System.EventArgs)
    Dim frm As New frmScoringPost(Me, frmScoringPost.PostingMode.ES)
    Forms.SetupMDIChildForm(frm, m_objHost.MainForm)
  End Sub

  ''' <summary>
  ''' Removes only the three items this plug-in added, by reference, so the other Tournament menu
  ''' entries stay in place.
  ''' </summary>
  Public Function Close() As Boolean Implements ITPPPlugIn.Close

    If Not m_objMenuRoot Is Nothing Then
      m_objMenuRoot.MenuItems.Remove(m_objMenuItemSep)
      m_objMenuRoot.MenuItems.Remove(m_objMenuItemCALSAVIA)
      m_objMenuRoot.MenuItems.Remove(m_objMenuItemES)
    End If
    m_objMenuItemSep = Nothing
    m_objMenuItemCALSAVIA = Nothing
    m_objMenuItemES = Nothing

    m_objHost = Nothing
    Return True
  End Function

  Public Sub Initialize(objHost As ITPPHost) Implements ITPPPlugIn.Initialize
    Dim objColl As Menu.MenuItemCollection

    m_objHost = objHost
    m_objMenuRoot = m_objHost.FindMenu(TPPHostMenu.Tournament)
    objColl = m_objMenuRoot.MenuItems
    ' The separator keeps the two added commands visually grouped after the existing menu entries.
    m_objMenuItemSep = objColl.Add("-")
    m_objMenuItemCALSAVIA = New MenuItem("Post Scores to GARMEREX Handicap Program", AddressOf MenuItemCALSAVIA_Click)
    objColl.Add(m_objMenuItemCALSAVIA)
    m_objMenuItemES = New MenuItem("Post Scores to GARMEREX Enterprise Server", AddressOf MenuItemES_Click)
    objColl.Add(m_objMenuItemES)
    objColl = Nothing
  End Sub

  Public ReadOnly Property Name() As String Implements ITPPPlugIn.Name
    Get
      Return "TPP Post Scores to CALSAVIA/ES"
    End Get
  End Property

  Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show
  End Function

  Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange
    Dim bEnabled As Boolean
    ' AndAlso stops before Tournament is read once Close has cleared the host, and the item checks
    ' let this run before Initialize.
    bEnabled = Not (Me.m_objHost Is Nothing) AndAlso Not (Me.m_objHost.Tournament Is Nothing)
    If (Not (m_objMenuItemCALSAVIA Is Nothing)) Then
      m_objMenuItemCALSAVIA.Enabled = bEnabled
    End If
    If (Not (m_objMenuItemES Is Nothing)) Then
      m_objMenuItemES.Enabled = bEnabled
    End If
  End Sub

#End Region

#Region "Class Routines"

  Friend Function Host() As ITPPHost
    Return m_objHost
  End Function

  Friend Sub SetProgressBar(szText As String, nValue As Integer)
    m_objHost.SetProgressBar(szText, nValue)
  End Sub

  Friend Function Tournament() As CTournament
    Return m_objHost.Tournament
  End Function

  Friend Function TPPEngine() As CTPPEngine
    Return m_objHost.TPPEngine
  End Function

#End Region

  Public Sub Test()
    MenuItemES_Click(Me, Nothing)
  End Sub


End Class
