' Dialog that collects FTP connection settings and hands them to its caller through read-only
' properties that read the controls directly. The constructor fills defaults, then restores
' earlier input under the "FTPSettings" key. cmdOK checks the required fields, stores the current
' input under the same key and returns OK, so callers should read the properties after that
' result.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.TPP.Infrastructure

Public Class frmTournamentExportFTP
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Members '
    Private m_objPref As TPPPreferences
    Private Const mc_szSettings As String = "FTPSettings"

    Public Sub New()
        MyBase.New()

        'Required by the Windows Form Designer
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()
    End Sub

#Region "Properties"
    Public ReadOnly Property IPAddress() As String
    Get
        Return Convert.ToString(txtIP.Text)
    End Get
    End Property

    Public ReadOnly Property FTPPath() As String
    Get
        Return Convert.ToString(txtFTPPath.Text)
    End Get
    End Property

    Public ReadOnly Property Username() As String
    Get
        Return Convert.ToString(txtUsername.Text)
    End Get
    End Property

    Public ReadOnly Property Password() As String
    Get
        Return Convert.ToString(txtPassword.Text)
    End Get
    End Property

    Public ReadOnly Property Port() As Integer
        Get
            ' cmdOK refuses an empty port, and MaxLength 5 keeps the value at or below 99999.
            Return Convert.ToInt32(txtPort.Text)
        End Get
    End Property

    Public ReadOnly Property FTPMode() As CGHINFTPWindows.GHINFTPPassiveType
    Get
        ' With no selection the mode falls back to Active, the same default SetupForm sets.
        If cboMode.SelectedIndex < 0 Then
            Return CGHINFTPWindows.GHINFTPPassiveType.Active
        Else
            ' Value holds an enum member name, as written by ToString in SetupForm, so Parse maps
            ' it back.
            Return CType([Enum].Parse(GetType(CGHINFTPWindows.GHINFTPPassiveType), cboMode.Value), CGHINFTPWindows.GHINFTPPassiveType)
        End If
    End Get
    End Property
#End Region

#Region "Methods"
    Private Sub SetupForm()
        txtPort.Text = "21"    'default ftp port
        cboMode.LoadFromEnum(GetType(CGHINFTPWindows.GHINFTPPassiveType), True)
        cboMode.Value = CGHINFTPWindows.GHINFTPPassiveType.Active.ToString()
        ' Runs after the defaults above, so whatever it loads replaces them; the returned object
        ' is kept for the save in cmdOK.
        m_objPref = SetupDefaultsLoad(Me, 0, mc_szSettings)
    End Sub
#End Region

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Only address, username and port are required; each check stops at the first gap and
        ' leaves the dialog open.
        If General.StringEmpty(txtIP.Text) Then
            MessageBox.Show("Please enter a FTP IP Address and try again.", Me.Text, _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If General.StringEmpty(txtUsername.Text) Then
            MessageBox.Show("Please enter a FTP Username and try again.", Me.Text, _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        If General.StringEmpty(txtPort.Text) Then
            MessageBox.Show("Please enter the FTP Port and try again.", Me.Text, _
            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Saves with the same arguments as the load, and only once every check has passed.
        SetupDefaultsSave(Me, 0, mc_szSettings, m_objPref)

        DialogResult = DialogResult.OK
    End Sub
End Class
