Option Explicit On 
Option Strict On

Imports System.ComponentModel
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn

Public Class TPPStrokeScoring
  Implements ITPPPlugIn

  Private m_objHost As ITPPHost
  Private m_objMenu As MenuItem

  Friend ReadOnly Property Host() As ITPPHost
    Get
      Return (m_objHost)
    End Get
  End Property

  '=============================================================================
  ' NAME: MenuItemScoring_Click
  '
  ' DESCRIPTION:  Called when the Tournament Scoring menu item is selected.  
  '               Launches the TPP Stroke Play Scoring screen in a child window
  '               of the TPP desktop.
  '=============================================================================
  Private Sub MenuItemScoring_Click(ByVal Sender As Object, ByVal e As EventArgs)

    Dim frmMain As frmScoring

    frmMain = New frmScoring(Me)

    ' LoadedOK is False when the tournament has no stroke play rounds or no players, so the form
    ' is closed and disposed before the warning and is never attached to the main window.
    If frmMain.LoadedOK() Then
      GARMEREX.Infrastructure.Utilities.Forms.SetupMDIChildForm(frmMain, m_objHost.MainForm)
    Else
      frmMain.Close()
      frmMain.Dispose()
      MessageBox.Show("There are no stroke play rounds or there are no players in this tournament.", _
                      m_objHost.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End If

  End Sub ' MenuItemScoring_Click

  Public Function Close() As Boolean Implements ITPPPlugIn.Close

    ' The handler is detached and the item removed from the host menu before it is disposed, so
    ' the host is not left showing a disposed item.
    RemoveHandler m_objMenu.Click, AddressOf Me.MenuItemScoring_Click
    m_objHost.FindMenu(TPPHostMenu.OtherPlugins).MenuItems.Remove(m_objMenu)
    If Not (m_objMenu Is Nothing) Then m_objMenu.Dispose()
    m_objMenu = Nothing
    ' After this, Tournament returns Nothing and TPPEngine cannot be called until Initialize runs
    ' again.
    m_objHost = Nothing

  End Function ' Close

  Public Sub Initialize(ByVal objHost As ITPPHost) Implements ITPPPlugIn.Initialize

    Dim objMenu As MenuItem
    Dim objMenuItemTPPPreferences As MenuItem

    m_objHost = objHost
    objMenu = objHost.FindMenu(TPPHostMenu.OtherPlugins)

    ' The new item goes directly after "Stroke Play Scoring" when that item exists, e.g. found at
    ' index 2 means insertion at index 3; otherwise it is appended to the end of the Tools Plugins
    ' menu.
    objMenuItemTPPPreferences = GARMEREX.Infrastructure.Utilities.Forms.FindMenuItem(objMenu, "Stroke Play Scoring", 1)

    m_objMenu = New MenuItem("Tournament Scoring")
    If objMenuItemTPPPreferences Is Nothing Then
      objMenu.MenuItems.Add(m_objMenu)
    Else
      objMenu.MenuItems.Add(objMenuItemTPPPreferences.Index + 1, m_objMenu)
    End If

    AddHandler m_objMenu.Click, AddressOf Me.MenuItemScoring_Click

  End Sub ' Initialize

  Public ReadOnly Property Name() As String Implements ITPPPlugIn.Name
    Get

      Return "TPP Tournament Scoring"

    End Get
  End Property ' Name

  Public Function Show() As System.Windows.Forms.DialogResult Implements ITPPPlugIn.Show

    ' The click handler ignores its arguments, so passing Nothing for the event arguments is
    ' acceptable.
    MenuItemScoring_Click(Me, Nothing) 'Create and show form.

  End Function ' Show

  ''' <summary>
  ''' The plug-in keeps no per-tournament state; the settings read the current tournament ID on
  ''' every access.
  ''' </summary>
  Public Sub TournamentChange() Implements ITPPPlugIn.TournamentChange

  End Sub ' TournamentChange

  ''' <summary>
  ''' Returns Nothing before Initialize or after Close, when no host is held.
  ''' </summary>
  Friend Function Tournament() As CTournament

    If (m_objHost Is Nothing) = False Then
      Return (DirectCast(m_objHost.Tournament, CTournament))
    End If

  End Function ' Tournament

  '* ********************************************************************************
  '* NAME:             TPPEngine
  '*
  '* DESCRIPTION:      Access to the TPP engine object as defined by the host
  '*                   application.  
  '*
  '* RETURN VALUE:     Instance of the host application's TPP engine object.
  '* ********************************************************************************
  Friend Function TPPEngine() As CTPPEngine

    ' Unlike Tournament, this does not check the host, so it is valid only between Initialize and
    ' Close.
    Return (DirectCast(m_objHost.TPPEngine, CTPPEngine))

  End Function ' TPPEngine

End Class

''' <summary>
''' Each setting is one preference row keyed by tournament ID, the "StrokeScoringPreferences" group
''' and a control name. Every read queries it afresh and every write saves it at once.
''' </summary>
Public Class CTPPScoringSettings

  Private Const mc_szPreferencesScoring As String = "StrokeScoringPreferences"
  Private Const mc_szPreferencesControlRound As String = "Round"
  Private Const mc_szPreferencesControlSort As String = "Sort"
  Private Const mc_szPreferencesControlAutoSave As String = "AutoSave"

  Public Shared Property Round(ByVal objTPP As TPPStrokeScoring) As Integer
    Get
      Dim objPreferences As TPPPreferences

      objPreferences = New TPPPreferences(objTPP.Tournament.TournamentID, 0, mc_szPreferencesScoring, mc_szPreferencesControlRound, Nothing, False)

      If objPreferences Is Nothing = False AndAlso objPreferences.Count > 0 Then
        Return (objPreferences.Item(0).ValueInteger)
      End If

      ' No stored row means round 0.
      Return (0)

    End Get
    Set(ByVal Value As Integer)

      Dim objPreferences As TPPPreferences

      objPreferences = New TPPPreferences(objTPP.Tournament.TournamentID, 0, mc_szPreferencesScoring, mc_szPreferencesControlRound, Nothing, False)

      ' The first matching row is updated; a row is added only when none exists, so repeated sets
      ' do not create duplicates.
      If objPreferences.Count > 0 Then
        objPreferences.Item(0).ValueInteger = Value
      Else
        objPreferences.Add(objTPP.Tournament.TournamentID, 0, mc_szPreferencesScoring, mc_szPreferencesControlRound, Nothing, Nothing, Nothing, Value, CDec(0))
      End If

      objPreferences.Update()

    End Set
  End Property ' Round

  '* ********************************************************************************
  '* NAME:             AutoSave
  '*
  '* DESCRIPTION:      Property access for control of the auto save feature of the
  '*                   stroke play scoring interface.
  '*
  '* PARAMETERS:
  '*  objTPP           Instance of the TPP stroke play scoring plugin.
  '*  Value            (when setting)  Value to be set for the property.
  '*
  '* RETURN VALUE:     Returns indication of the auto save setting.  If the value is
  '*                   set to True, all score values should be saved immediately instead
  '*                   of queued for save.  If the value is set to False, the values
  '*                   for a group should be queued for save and then written to the
  '*                   database when all scores have been entered.
  '* ********************************************************************************
  Public Shared Property AutoSave(ByVal objTPP As TPPStrokeScoring) As Boolean
    Get
      Dim objPreference As TPPPreferences

      objPreference = New TPPPreferences(objTPP.Tournament.TournamentID, 0, mc_szPreferencesScoring, _
                                          mc_szPreferencesControlAutoSave, Nothing, False)

      If Not objPreference Is Nothing AndAlso objPreference.Count > 0 Then
        ' Stored as an integer, where any nonzero value reads as True.
        Return (CInt(objPreference.Item(0).ValueInteger) <> 0)
      End If

      'default to save each player's score immediately
      Return (True)

    End Get
    Set(ByVal Value As Boolean)

      Dim iValue As Integer
      Dim objPreference As TPPPreferences

      ' True is stored as 1 and False as 0.
      If Value = True Then
        iValue = 1
      Else
        iValue = 0
      End If

      objPreference = New TPPPreferences(objTPP.Tournament.TournamentID, 0, mc_szPreferencesScoring, mc_szPreferencesControlAutoSave, Nothing, False)

      If objPreference.Count > 0 Then
        objPreference.Item(0).ValueInteger = iValue
      Else
        objPreference.Add(objTPP.Tournament.TournamentID, 0, mc_szPreferencesScoring, mc_szPreferencesControlAutoSave, Nothing, Nothing, Nothing, iValue, CDec(0))
      End If

      objPreference.Update()

    End Set
  End Property ' AutoSave


  '* ********************************************************************************
  '* NAME:             ScoringOrder
  '*
  '* DESCRIPTION:      Property for getting and setting the last order that score
  '*                   grid was sorted by.
  '*
  '* PARAMETERS:
  '*  objTPP           Instance of the TPP stroke play scoring plugin.
  '*  Value            (when setting)  Value to be set for the property.
  '*
  '* RETURN VALUE:     Returns an indication of the ScoreGroupSortOptions enumeration value.
  '* ********************************************************************************
  Public Shared Property ScoringOrder(ByVal objTPP As TPPStrokeScoring) As ScoreGroupSortOptions
    Get
      Dim objPreference As TPPPreferences

      objPreference = New TPPPreferences(objTPP.Tournament.TournamentID, 0, mc_szPreferencesScoring, mc_szPreferencesControlSort, Nothing, False)

      If (objPreference Is Nothing) = False AndAlso objPreference.Count > 0 Then
        ' The stored integer is cast straight to the enumeration without checking that it is a
        ' defined member.
        Return (CType(objPreference.Item(0).ValueInteger, ScoreGroupSortOptions))
      End If

      'By default, the score grid will be sorted by starting hole / tee time.
      Return (ScoreGroupSortOptions.StartingTee)

    End Get
    Set(ByVal value As ScoreGroupSortOptions)

      Dim objPreference As TPPPreferences

      objPreference = New TPPPreferences(objTPP.Tournament.TournamentID, 0, mc_szPreferencesScoring, mc_szPreferencesControlSort, Nothing, False)

      If (objPreference Is Nothing) = False AndAlso objPreference.Count > 0 Then
        ' The enumeration is saved as its underlying integer value.
        objPreference.Item(0).ValueInteger = Convert.ToInt32(value)
      Else
        objPreference.Add(objTPP.Tournament.TournamentID, 0, mc_szPreferencesScoring, mc_szPreferencesControlSort, Nothing, Nothing, Nothing, Convert.ToInt32(value), CDec(0))
      End If

      objPreference.Update()

    End Set
  End Property ' ScoringOrder

End Class
