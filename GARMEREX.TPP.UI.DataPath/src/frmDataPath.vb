' Lets the user keep several named data path profiles and choose which one is active. Each profile
' is a registry subkey under SettingsDataPath in HKLM, read and written through accessors such as
' DatabaseUser(objSubKey). SetupForm loads every subkey into m_objHashSettings and the list, adds
' the live settings as "<Current>" when no named profile is active, and selects the active name so
' the selection handler fills the text boxes. Edits set m_bChanges, and PromptChanges guards each
' action that would discard them. Save checks the fields, writes the subkey and the
' CurrentDataPath value, copies the fields into the live settings through SaveToCurrent, and
' reloads with SetupForm.
Imports Microsoft.Win32
Imports GARMEREX.TPP.Infrastructure.TPPGenericFunctions

Public Class frmDataPath
	Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
		SetupForm()

	End Sub

#End Region

    ''' <summary>
    ''' Registry value under SettingsDataPath that names the active profile. mc_szCurrent is both
    ''' its default and the list name for live settings that are not stored as a profile.
    ''' </summary>
    Private Const mc_szCurrentKey As String = "CurrentDataPath"
    Private Const mc_szCurrent As String = "<Current>"
	''' <summary>
	''' Set by any text box edit and cleared after a save, a discard or loading a profile, so
	''' PromptChanges asks only when the fields differ from what was loaded.
	''' </summary>
	Private m_bChanges As Boolean
    ''' <summary>
    ''' Toggled by cmdAdvanced. When False, the username and password rows are hidden and the rows
    ''' below them move up.
    ''' </summary>
    Private m_bAdvanced As Boolean
    ''' <summary>
    ''' Name of the profile whose values are in the text boxes, compared ignoring case. It is
    ''' Nothing while no profile is loaded, as at the start of SetupForm or after New.
    ''' </summary>
    Private m_szSelected As String

    Private m_objHashSettings As Collections.Hashtable

    ''' <summary>
    ''' One profile's values, read from its subkey or, for "&lt;Current&gt;", from the parameterless
    ''' accessors.
    ''' </summary>
    Private Structure DataPathSettings
        Dim SettingName As String
        Dim User As String
        Dim Password As String
        Dim Server As String
        Dim Instance As String
        Dim ReportDB As String
        Dim DataPath As String
        Public Sub New(ByVal szName As String, _
            ByVal szUser As String, _
            ByVal szPassword As String, _
            ByVal szServer As String, _
            ByVal szInstance As String, _
            ByVal szReportDB As String, _
            ByVal szDataPath As String)
            Me.SettingName = szName
            Me.User = szUser
            Me.Password = szPassword
            Me.Server = szServer
            Me.Instance = szInstance
            Me.ReportDB = szReportDB
            Me.DataPath = szDataPath
        End Sub
    End Structure

    ''' <summary>
    ''' Rebuilds the profile table and list from the registry, creating the key on first run, so it
    ''' also serves as the refresh step after Save and delete.
    ''' </summary>
    Private Sub SetupForm()
        Dim objKey As RegistryKey
        Dim objSubKey As RegistryKey
        Dim szDataPath As String
        Dim objSettings As DataPathSettings

        ' Profile names match ignoring case, as registry key names do (Mono's registry gives them
        ' back in lower case).
        Me.m_objHashSettings = New Collections.Hashtable(StringComparer.OrdinalIgnoreCase)
        ' Clearing this lets lstPath_SelectedIndexChanged treat the selection made at the end as a
        ' new pick and load its fields.
        m_szSelected = Nothing
        objKey = Registry.LocalMachine.OpenSubKey("Software\ELDETIA\Tournament Pairing Program\SettingsDataPath")
        If objKey Is Nothing Then
            objKey = Registry.LocalMachine.CreateSubKey("Software\ELDETIA\Tournament Pairing Program\SettingsDataPath")
        End If
        ' Re-enables the list group that cmdNew_Click disables.
        grpPath.Enabled = True
        For Each szSubKey As String In objKey.GetSubKeyNames
            objSubKey = objKey.OpenSubKey(szSubKey)
            If Not objKey Is Nothing Then
                m_objHashSettings.Add( _
                    szSubKey, _
                    New DataPathSettings(szSubKey, _
                        DatabaseUser(objSubKey), _
                        DatabasePW(objSubKey), _
                        DatabaseServer(objSubKey), _
                        DatabaseInstance(objSubKey), _
                        ReportDatabasePath(objSubKey), _
                        DatabasePath(objSubKey)))
            End If
            If Not objSubKey Is Nothing Then objSubKey.Close()
        Next
        ' If the stored active name is, for example, "Club" but no Club subkey exists, the check
        ' below falls back to "<Current>".
        szDataPath = CStr(objKey.GetValue(mc_szCurrentKey, mc_szCurrent))
        objKey.Close()
        If Me.m_objHashSettings.ContainsKey(szDataPath) = False Then
            szDataPath = mc_szCurrent
        End If
        ' The live settings are listed as "<Current>" only when no named profile is active.
        If String.Compare(szDataPath, mc_szCurrent, True) = 0 Then
            Me.m_objHashSettings.Add(szDataPath, New DataPathSettings(szDataPath, _
                            DatabaseUser(), _
                            DatabasePW(), _
                            DatabaseServer(), _
                            DatabaseInstance(), _
                            ReportDatabasePath(), _
                            DatabasePath()))
        End If
        lstPath.Items.Clear()
        For Each objSettings In m_objHashSettings.Values
            lstPath.AddItem(objSettings.SettingName, objSettings.SettingName)
        Next
        ' When this selection raises SelectedIndexChanged, the handler copies the chosen profile
        ' into the text boxes.
        lstPath.Value = szDataPath
        SetupDisplay()
    End Sub

    ''' <summary>
    ''' Stacks the server, instance, data path and report rows 4 pixels apart below the password row
    ''' (advanced) or the name row. Example: in basic mode with lblName.Bottom at 40 and 20-high
    ''' text boxes, the rows sit at 44, 68, 92 and 116.
    ''' </summary>
    Private Sub SetupDisplay()
        Dim lYPos As Int32
        Me.SuspendLayout()

        lblUsername.Visible = Me.m_bAdvanced
        txtUsername.Visible = Me.m_bAdvanced
        lblPW.Visible = Me.m_bAdvanced
        txtPW.Visible = Me.m_bAdvanced

        If m_bAdvanced Then
            lYPos = lblPW.Bottom
        Else
            lYPos = lblName.Bottom
        End If
        lYPos = lYPos + 4
        lblServer.Top = lYPos
        txtServer.Top = lYPos
        lYPos = txtServer.Bottom + 4

        lblInstance.Top = lYPos
        txtInstance.Top = lYPos
        lYPos = txtInstance.Bottom + 4

        lblDataPath.Top = lYPos
        txtDataPath.Top = lYPos
        cmdDataPath.Top = lYPos
        lYPos = txtDataPath.Bottom + 4

        lblReports.Top = lYPos
        txtReports.Top = lYPos
        cmdReports.Top = lYPos
        lYPos = txtReports.Bottom + 4

        Me.grpDataPath.Height = txtReports.Bottom + 8
        If Me.m_bAdvanced Then
            Me.cmdAdvanced.Text = "Hide Advanced"
        Else
            Me.cmdAdvanced.Text = "Show Advanced"
        End If
        ' Height minus ClientSize.Height is the border and title bar. For example, 30 of chrome, a
        ' group bottom of 200 and a 40-high panel give 30+200+4+40 = 274.
        Me.Height = Me.Height - Me.ClientSize.Height + Me.grpDataPath.Bottom + 4 + Me.pnlButtons.Height

        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Copies the text boxes into the live settings through the parameterless accessors and returns
    ''' True.
    ''' </summary>
    Private Function SaveToCurrent() As Boolean
        DatabaseInstance() = txtInstance.Text
        DatabasePW() = txtPW.Text
        DatabaseUser() = txtUsername.Text
        DatabaseServer() = txtServer.Text
        ReportDatabasePath() = txtReports.Text
        DatabasePath() = txtDataPath.Text
        Return True
    End Function

    ''' <summary>
    ''' Shows a warning and returns False when a check fails. Otherwise it persists the profile and
    ''' reloads the form.
    ''' </summary>
    Private Function Save() As Boolean
        Dim objItem As GARMEREX.Infrastructure.Controls.CItem
        Dim objKey As RegistryKey
        Dim objSubKey As RegistryKey

        If txtName.Text Is Nothing OrElse txtName.Text.Trim.Length = 0 Then
            MessageBox.Show("Please enter a name and try again.", Application.ProductName, MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return False
        End If
        ' Only the name is trimmed, so "  Club " is stored as "Club". The paths are checked only
        ' for being empty.
        txtName.Text = txtName.Text.Trim
        If txtDataPath.Text Is Nothing OrElse txtDataPath.Text.Length = 0 Then
            MessageBox.Show("Please enter a path to the data/update area and try again.", Application.ProductName, MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return False
        End If
        If txtReports.Text Is Nothing OrElse txtReports.Text.Length = 0 Then
            MessageBox.Show("Please enter a path to the report database and try again.", Application.ProductName, MessageBoxButtons.OK, _
                MessageBoxIcon.Warning)
            Return False
        End If
        ' A name already in the list is accepted only when it is the profile being edited,
        ' ignoring case. Saving under another profile's name is refused, while re-saving the
        ' loaded one overwrites it.
        objItem = Me.lstPath.FindItem(txtName.Text)
        If Not objItem Is Nothing Then
            If String.Compare(m_szSelected, txtName.Text, True) <> 0 Then
                MessageBox.Show("Please enter an unique name and try again.", Application.ProductName, MessageBoxButtons.OK, _
                    MessageBoxIcon.Warning)
                Return False
            End If
        End If
        ' Empty fields fall back to fixed defaults that are written back into the text boxes, so
        ' the saved values and the display agree.
        If txtUsername.Text Is Nothing OrElse txtUsername.Text.Length = 0 Then
            txtUsername.Text = "sa"
        End If
        If txtServer.Text Is Nothing OrElse txtServer.Text.Length = 0 Then
            txtServer.Text = "(local)"
        End If
        If txtInstance.Text Is Nothing OrElse txtInstance.Text.Length = 0 Then
            txtInstance.Text = "GHINTPP"
        End If

        objKey = Registry.LocalMachine.OpenSubKey("Software\ELDETIA\Tournament Pairing Program\SettingsDataPath", True)
        ' "<Current>" has no subkey of its own. Saving it only marks it active and updates the
        ' live settings.
        If String.Compare(txtName.Text, mc_szCurrent, True) <> 0 Then
            ' Reuses a subkey of this name or creates one, so saving an existing profile
            ' overwrites its values.
            objSubKey = objKey.OpenSubKey(txtName.Text, True)
            If objSubKey Is Nothing Then
                objSubKey = objKey.CreateSubKey(txtName.Text)
            End If
            DatabaseInstance(objSubKey) = txtInstance.Text
            DatabasePW(objSubKey) = txtPW.Text
            DatabaseUser(objSubKey) = txtUsername.Text
            DatabaseServer(objSubKey) = txtServer.Text
            ReportDatabasePath(objSubKey) = txtReports.Text
            DatabasePath(objSubKey) = txtDataPath.Text
            objSubKey.Close()
        End If
        ' The saved profile becomes the active one, whatever its name.
        objKey.SetValue(mc_szCurrentKey, txtName.Text)
        objKey.Close()
        If SaveToCurrent() Then
            ' Cleared before SetupForm so that the reload's selection does not bring up a save
            ' prompt.
            m_bChanges = False
            SetupForm()
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True when the caller may go on: there are no changes, or they were saved or
    ''' discarded. Returns False on Cancel or on a failed save.
    ''' </summary>
    Private Function PromptChanges() As Boolean
        If m_bChanges Then
            Select Case MessageBox.Show("Would you like to save your changes?", Application.ProductName, _
                    MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Yes
                    Return Save()
                Case DialogResult.No
                    m_bChanges = False
                    Return True
                Case DialogResult.Cancel
                    Return False
            End Select
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Starts browsing at the current entry and changes the text box only on OK or Yes.
    ''' </summary>
    Private Sub cmdReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReports.Click
        With fbdBrowse
            .SelectedPath = Me.txtReports.Text
            .ShowNewFolderButton = False
            .Description = "Please Select the Report Database Folder."
            Select Case .ShowDialog
                Case DialogResult.OK, DialogResult.Yes
                    txtReports.Text = .SelectedPath
            End Select
        End With
    End Sub

    Private Sub lstPath_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstPath.SelectedIndexChanged
        Dim objSettings As DataPathSettings
        Dim szSelected As String

        ' Acts only when a different profile is picked. The reselects made below fall through here
        ' because the names match.
        If lstPath.SelectedIndex > -1 AndAlso String.Compare(lstPath.Value, m_szSelected, True) <> 0 Then
            szSelected = lstPath.Value
            If PromptChanges() Then
                objSettings = CType(Me.m_objHashSettings(szSelected), DataPathSettings)
                txtName.Text = objSettings.SettingName
                Me.txtUsername.Text = objSettings.User
                Me.txtPW.Text = objSettings.Password
                Me.txtServer.Text = objSettings.Server
                Me.txtInstance.Text = objSettings.Instance
                Me.txtReports.Text = objSettings.ReportDB
                Me.txtDataPath.Text = objSettings.DataPath

                With Me.txtName
                    ' "<Current>" cannot be renamed, since its name is what marks the live
                    ' settings.
                    .Enabled = String.Compare(objSettings.SettingName, mc_szCurrent, True) <> 0
                End With
                Me.lblName.Enabled = Me.txtName.Enabled
                Me.m_szSelected = szSelected
                lstPath.Value = szSelected
                ' Filling the text boxes above set m_bChanges through Textboxes_TextChanged, so it
                ' is cleared once loading is done.
                m_bChanges = False
            Else
                ' On Cancel or a failed save, the list returns to the loaded profile and the
                ' fields stay as they were.
                lstPath.Value = m_szSelected
            End If
        End If
    End Sub

    Private Sub Textboxes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles txtPW.TextChanged, txtServer.TextChanged, txtInstance.TextChanged, txtName.TextChanged, _
            txtUsername.TextChanged, txtReports.TextChanged, txtDataPath.TextChanged
        m_bChanges = True
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Save()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If PromptChanges() Then Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Save() Then Me.Close()
    End Sub

    ''' <summary>
    ''' Starts a blank profile prefilled from the live settings. The list stays disabled until Save
    ''' or delete calls SetupForm.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        If PromptChanges() Then
            grpPath.Enabled = False
            ' An index of -1 is ignored by the selection handler, so no profile is loaded here.
            Me.lstPath.SelectedIndex = -1
            m_szSelected = Nothing
            With Me.txtName
                .Enabled = True
                Me.lblName.Enabled = .Enabled
                .Text = Nothing
            End With
            txtUsername.Text = DatabaseUser()
            txtPW.Text = DatabasePW()
            txtInstance.Text = DatabaseInstance()
            txtServer.Text = DatabaseServer()
            txtReports.Text = ReportDatabasePath()
            txtDataPath.Text = DatabasePath()
        End If
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim objKey As RegistryKey

        ' "<Current>" is never deleted, and with nothing selected the button acts as New.
        If Me.lstPath.SelectedIndex > -1 Then
            If String.Compare(Me.lstPath.Value, mc_szCurrent, True) <> 0 AndAlso _
                    MessageBox.Show("Would you like to delete this setting?", Application.ProductName, _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                objKey = Registry.LocalMachine.OpenSubKey("Software\ELDETIA\Tournament Pairing Program\SettingsDataPath", True)
                ' If the deleted profile was the active one, SetupForm finds no match for
                ' CurrentDataPath and lists "<Current>" instead.
                objKey.DeleteSubKey(Me.lstPath.Value)
                objKey.Close()
                SetupForm()
            End If
        Else
            Me.cmdNew.PerformClick()
        End If
    End Sub

    Private Sub cmdDataPath_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDataPath.Click
        Dim bChanged As Boolean
        Dim szCurrent As String
        Dim szReports As String

        With Me.fbdBrowse
            szCurrent = Me.txtDataPath.Text
            szReports = Me.txtReports.Text

            If szCurrent.EndsWith("\") Then szCurrent = szCurrent.Substring(0, szCurrent.Length - 1)
            If szReports.EndsWith("\") Then szReports = szReports.Substring(0, szReports.Length - 1)

            ' The report path follows the data path only when the two were equal. Trailing
            ' backslashes are trimmed and case is ignored, so "C:\Data\" and "c:\data" match and
            ' both fields take the new folder.
            bChanged = String.Compare(szCurrent, szReports, True) = 0
            .SelectedPath = szCurrent
            .Description = "Please Select the Data Path/Update Folder."
            .ShowNewFolderButton = False
            Select Case .ShowDialog
                Case DialogResult.OK, DialogResult.Yes
                    Me.txtDataPath.Text = .SelectedPath
                    If bChanged Then Me.txtReports.Text = .SelectedPath
            End Select
        End With

    End Sub

    Private Sub cmdAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdvanced.Click
        m_bAdvanced = Not m_bAdvanced
        SetupDisplay()
    End Sub
End Class
