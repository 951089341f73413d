' A dialog for importing players from a file, either into the current tournament or, in
' master-player-only mode, without any tournament round. The constructor's SetupForm hides the
' grpHI group in master mode, restores the last format, file and duplicate-resolution choices from
' global preferences, fills the round list and disables the host's player/team/flight menu until
' the form closes. The OK handler builds a CImport with the chosen duplicate resolution, passes a
' round only when chkApplyHI is ticked, and writes the choices back to preferences only after a
' successful import. The two wizard buttons open the format wizard and reload the format list with
' the name it returns.
Option Strict On
Option Explicit On

Imports System.ComponentModel

Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI

Public Class frmPlayerImport

  Private m_objRounds As CTournamentRounds
  ''' <summary>
  ''' Set once in SetupForm. When True, m_objRounds is never filled and stays Nothing, so every use
  ''' of rounds or per-tournament preferences checks this flag first.
  ''' </summary>
  Private m_bMasterPlayerOnly As Boolean = False

  Public Sub New(ByVal objTPP As TPPPlayerImportExport, ByVal bMasterPlayerOnly As Boolean)
    MyBase.New()
    Me.InitializeComponent()
    SetupForm(objTPP, bMasterPlayerOnly)
  End Sub

  Protected Overloads Sub SetupForm(ByVal objTPP As TPPPlayerImportExport, ByVal bMasterPlayerOnly As Boolean)

    Dim sValue As String

    m_bMasterPlayerOnly = bMasterPlayerOnly

    ' In master mode the form shrinks by the hidden group's height, so the controls below it are
    ' not left with a blank gap.
    If m_bMasterPlayerOnly Then
      grpHI.Visible = False
      Me.Height = Me.Height - grpHI.Height
      Me.Text = "Master Player Import"
    End If

    MyBase.SetupForm(objTPP, ImportExportMode.Import)

    'Format
    sValue = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.ImportFormat)
    ' A saved format name is applied only if it is still in the list, so a deleted format leaves
    ' the default selection.
    If cboFormat.FindItem(sValue) IsNot Nothing Then
      cboFormat.Value = sValue
    End If

    'File
    sValue = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.ImportFile)
    If sValue IsNot Nothing AndAlso sValue.Length > 0 Then
      txtFile.Text = sValue
    End If

    If m_bMasterPlayerOnly = False Then
      m_objRounds = objTPP.Tournament.Rounds
      cboRound.PopulateRounds(objTPP.Tournament, m_objRounds, _
        True, True, True, True, TPPScoringExists.AllRounds, Nothing, False, True)
    End If

    'Comparison
    cboDuplicate.LoadFromEnum(GetType(TPPTournamentImportResolution), True)
    ' The value is stored as the enum member's name, because cmdOK_Click saves it with ToString.
    sValue = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.PlayerImportMethod)
    If sValue IsNot Nothing AndAlso sValue.Length > 0 Then
      cboDuplicate.Value = sValue
    End If

    'Round
    LoadApplyHISettings()

    'Disable Player/Team/Flight set up
    TPP.Host.SetupPlayerTeamFlightMenu(False, False, False, False)

  End Sub

  ''' <summary>
  ''' With a format selected, Yes uses it as a template, No starts blank and Cancel aborts. With
  ''' none selected, the name and file stay Nothing and the type stays comma-delimited. The last
  ''' wizard argument is True only when a template is used.
  ''' </summary>
  Protected Sub DesignFormatWizard()

    Dim eFormatType As CImportExport.FormatTypes
    Dim sFormatName As String
    Dim sFormat As String
    Dim sFile As String

    eFormatType = CImportExport.FormatTypes.CommaDelimited

    If cboFormat.SelectedIndex > -1 Then
      Select Case MessageBox.Show("Would you like to use the selected format as a template?", _
          TPP.Host.ApplicationName, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
      Case Windows.Forms.DialogResult.No
        sFormatName = Nothing
      Case Windows.Forms.DialogResult.Yes
        sFormatName = cboFormat.Value
      Case Windows.Forms.DialogResult.Cancel
        Exit Sub
      End Select
      If sFormatName IsNot Nothing Then
        eFormatType = ImportExportObject.GetFormatFileFormat(sFormatName)
      End If
      sFile = txtFile.Text
    End If

    sFormat = PlayerDisplayImportExportFormatWizard(TPP, ImportExportObject, sFormatName, eFormatType, sFile, sFormatName IsNot Nothing)
    If Not sFormat Is Nothing Then
      LoadFormats(sFormat)
      txtFile.Text = sFile
    End If

  End Sub

  ''' <summary>
  ''' The wizard always opens on the current selection. The list is reloaded only if the returned
  ''' name differs, ignoring case. For example, "Roster" against "roster" causes no reload.
  ''' </summary>
  Protected Sub EditFormatWizard()

    Dim sFormatName As String
    Dim eFormatType As CImportExport.FormatTypes
    Dim sFile As String
    Dim sFormat As String

    sFormatName = cboFormat.Value
    eFormatType = CImportExport.FormatTypes.CommaDelimited
    If sFormatName IsNot Nothing Then
      eFormatType = ImportExportObject.GetFormatFileFormat(sFormatName)
    End If
    sFile = txtFile.Text
    sFormat = PlayerDisplayImportExportFormatWizard(TPP, ImportExportObject, sFormatName, eFormatType, sFile, False)
    If sFormat IsNot Nothing AndAlso sFormat.Length > 0 Then
      If String.Compare(sFormat, cboFormat.Value, True) <> 0 Then
        LoadFormats(sFormat)
      End If
      txtFile.Text = sFile
    End If

  End Sub

  Protected Overloads Overrides Sub EnableButtons()
    Dim bEnableWizard As Boolean
    MyBase.EnableButtons()
    ' Format types not listed here leave bEnableWizard at its default of False. The edit-wizard
    ' button also depends on the base class having enabled cmdEdit.
    Select Case ImportExportObject.GetFormatFileFormat(cboFormat.Value)
    Case CImportExport.FormatTypes.CommaDelimited, CImportExport.FormatTypes.TabDelimited, CImportExport.FormatTypes.FixedLength
      bEnableWizard = True
    Case CImportExport.FormatTypes.XML
      bEnableWizard = False
    End Select
    cmdEditWizard.Enabled = bEnableWizard And cmdEdit.Enabled
  End Sub

  ''' <summary>
  ''' With no selection this returns enum value 0. Otherwise it parses the combo's text as a member
  ''' name, and Enum.Parse throws if the text is not one.
  ''' </summary>
  Private Function GetDuplicateMethod() As TPPTournamentImportResolution
    If cboDuplicate.SelectedIndex < 0 Then
      Return CType(0, TPPTournamentImportResolution)
    Else
      Return CType([Enum].Parse(GetType(TPPTournamentImportResolution), cboDuplicate.Value), TPPTournamentImportResolution)
    End If
  End Function

  Private Sub LoadApplyHISettings()

    ' These settings are stored per tournament ID, so they are skipped in master mode.
    If m_bMasterPlayerOnly = False Then
      TPP.Host.LoadPreferences(Me, TPP.Tournament.TournamentID, Nothing)
    End If

  End Sub

  Private Sub SaveApplyHISettings()

    If m_bMasterPlayerOnly = False Then
      TPP.Host.SavePreferences(Me, TPP.Tournament.TournamentID, Nothing, Nothing)
    End If

  End Sub

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles cmdOK.Click

    Dim objImport As CImport
    Dim objRound As CTournamentRound

    ' A missing file shows a message and leaves the form open for another choice.
    If IO.File.Exists(txtFile.Text) Then
      objImport = New CImport(TPP, ImportExportObject, GetDuplicateMethod())
      ' A round is passed only outside master mode and with chkApplyHI ticked; otherwise Import
      ' receives Nothing.
      If m_bMasterPlayerOnly = False AndAlso chkApplyHI.Checked Then
        objRound = cboRound.GetRound(m_objRounds)
      Else
        objRound = Nothing
      End If
      ' Preferences are written only on success, so a failed import keeps the earlier choices and
      ' leaves the form open.
      If objImport.Import(cboFormat.Value, txtFile.Text, m_bMasterPlayerOnly, chkOverwrite.Checked, objRound) Then
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.ImportFormat) = cboFormat.Value
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.ImportFile) = txtFile.Text
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.PlayerImportMethod) = GetDuplicateMethod.ToString
        SaveApplyHISettings()
        Me.Close()
      Else
        MessageBox.Show("The file could not be imported.", TPP.Host.ApplicationName, _
          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
      End If
    Else
      MessageBox.Show("The selected file could not be found.  Please select another file and try again.", TPP.Host.ApplicationName, _
          MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

    End If

  End Sub

  ''' <summary>
  ''' Runs on every close, including cancel, and restores the menu that SetupForm disabled.
  ''' </summary>
  Private Sub frmPlayerImport_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
      Handles MyBase.Closing
    TPP.Host.SetupPlayerTeamFlightMenu(True, True, True, True)
  End Sub

  Private Sub cmdDesignWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles cmdDesignWizard.Click
    DesignFormatWizard()
  End Sub

  Private Sub cmdEditWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles cmdEditWizard.Click
    EditFormatWizard()
  End Sub

  Private Sub chkApplyHI_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
      Handles chkApplyHI.CheckedChanged
    ' The round selector follows the checkbox, matching cmdOK_Click, which reads the round only
    ' when the box is checked.
    lblRound.Enabled = chkApplyHI.Checked
    cboRound.Enabled = chkApplyHI.Checked
  End Sub
End Class
