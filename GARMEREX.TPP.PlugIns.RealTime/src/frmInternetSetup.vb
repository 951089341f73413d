' Edits the real-time connection settings of a TPPRealTime object. The constructor fills the two
' combo boxes from enums and lists the dial-up entries, then copies the object's current
' Parameters into the controls. OK runs Save, which validates the fields and, only when every
' check passes, writes the control values back onto the same Parameters object before closing.
' Cancel closes without writing anything. Changing the connection method switches the dial-up
' group on or off, and both enum getters parse the combo's Value text back into an enum member by
' name.
Imports System.Windows.Forms
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure.RealTimeSettings
Imports GARMEREX.Infrastructure.Internet
Imports GARMEREX.Infrastructure.Internet.CGHINFTPWindows
Imports System
Imports System.Enum

Public Class frmInternetSetup
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom
    ''' <summary>
    ''' Set once in SetupForm. Save reads Host.ApplicationName from it for message captions and
    ''' writes its Parameters.
    ''' </summary>
    Private m_objTPP As TPPRealTime

#Region " Windows Form Designer generated code "

    Public Sub New(ByVal objTPP As TPPRealTime)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Runs after InitializeComponent because it fills controls that the designer code creates.
        SetupForm(objTPP)
    End Sub

#End Region

    Private Sub SetupForm(ByVal objTPP As TPPRealTime)
        m_objTPP = objTPP

        Dim objSettings As GARMEREX.TPP.Infrastructure.RealTimeSettings.CRealTimeSettings = m_objTPP.Parameters

        Me.cboConnectionMethod.LoadFromEnum(GetType(TPPRealTimeConnection), True)
        Me.cboMode.LoadFromEnum(GetType(GHINFTPPassiveType), True)
        ' This preset is replaced below by the stored FTPMode, so the stored value wins.
        Me.cboMode.Value = GHINFTPPassiveType.PASSIVE.ToString  'Default

        ' GetDUNList may return Nothing, so the guard treats it the same as an empty list.
        Dim arrList() As String = CDUNConnection.GetDUNList
        If Not arrList Is Nothing AndAlso arrList.Length > 0 Then
            For Each strItem As String In arrList
                Me.lstRAS.AddItem(strItem, strItem)
            Next
        End If
        ' Selects the first entry so a dial-up entry is chosen by default. The stored Connection
        ' assigned below replaces this choice.
        If Me.lstRAS.Items.Count > 0 Then
            Me.lstRAS.SelectedIndex = 0
        End If

        With objSettings
            Me.cboConnectionMethod.Value = .ConnectionMethod.ToString
            Me.lstRAS.Value = .Connection
            Me.txtIP.Text = .IPAddress
            Me.txtPort.Text = .FTPPort.ToString
            Me.txtFTPPath.Text = .FTPPath
            Me.txtUsername.Text = .Username
            Me.txtPassword.Text = .Password
            Me.txtInterval.Text = .RefreshRate.ToString
            Me.cboMode.Value = .FTPMode.ToString
        End With

    End Sub

    ''' <summary>
    ''' Shows a warning and returns False at the first failed check, leaving Parameters unchanged.
    ''' The order of the checks decides which message the user sees first. The FTP path and password
    ''' may be left empty.
    ''' </summary>
    Private Function Save() As Boolean
        Dim objTPPConnection As TPPRealTimeConnection

        'Check Entries

        objTPPConnection = GetConnectionMethod()
        ' A list selection is required only for dial-up; other methods skip this check.
        If (objTPPConnection = TPPRealTimeConnection.DialUp) AndAlso (Me.lstRAS.SelectedIndex < 0) Then
            MessageBox.Show("Please select a Dial-Up Connection and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        If (Me.txtIP.Text Is Nothing) OrElse (Me.txtIP.Text.Length = 0) Then
            MessageBox.Show("Please enter the IP Address of the FTP Site and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        If (Me.txtUsername.Text Is Nothing) OrElse (Me.txtUsername.Text.Length = 0) Then
            MessageBox.Show("Please enter the Username of the FTP Site and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        ' Only emptiness is checked here; the numeric box allows no sign, no decimal and at most
        ' five characters, so the value converted below runs from 0 to 99999.
        If (Me.txtPort.Text Is Nothing) OrElse (Me.txtPort.Text.Length = 0) Then
            MessageBox.Show("Please enter the FTP Port and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        If (Me.txtInterval.Text Is Nothing) OrElse (Me.txtInterval.Text.Length = 0) Then
            MessageBox.Show("Please enter the Refresh Rate in seconds and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If

        With m_objTPP.Parameters
            ' With no selected entry, for example when the dial-up list is empty, the previously
            ' stored Connection is kept.
            If Me.lstRAS.SelectedIndex >= 0 Then
                .Connection = lstRAS.Value
            End If
            .ConnectionMethod = objTPPConnection
            .FTPPath = Me.txtFTPPath.Text
            ' Convert.ToInt32 reads the text as a decimal integer, so "21" gives 21.
            .FTPPort = Convert.ToInt32(Me.txtPort.Text)
            .IPAddress = Me.txtIP.Text
            .Password = Me.txtPassword.Text
            .RefreshRate = Convert.ToInt32(Me.txtInterval.Text)
            .Username = Me.txtUsername.Text

            ' Resolved last, after the other fields have been written.
            .FTPMode = GetFTPMode()

        End With

        Return True
    End Function

    ''' <summary>
    ''' Falls back to PASSIVE when nothing is selected. Otherwise Enum.Parse matches the Value text
    ''' to a member name, so "PASSIVE" gives GHINFTPPassiveType.PASSIVE.
    ''' </summary>
    Private Function GetFTPMode() As GARMEREX.Infrastructure.Internet.CGHINFTPWindows.GHINFTPPassiveType
        If Me.cboMode.SelectedIndex < 0 Then
            Return GHINFTPPassiveType.PASSIVE
        End If

        Return CType(System.Enum.Parse(GetType(GARMEREX.Infrastructure.Internet.CGHINFTPWindows.GHINFTPPassiveType), cboMode.Value), GARMEREX.Infrastructure.Internet.CGHINFTPWindows.GHINFTPPassiveType)
    End Function

    ''' <summary>
    ''' Unlike GetFTPMode, this has no fallback. It parses whatever text the combo currently holds.
    ''' </summary>
    Private Function GetConnectionMethod() As TPPRealTimeConnection
        Return CType([Enum].Parse(GetType(TPPRealTimeConnection), cboConnectionMethod.Value), TPPRealTimeConnection)
    End Function

#Region " Control Events "

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        'Do Nothing
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' When Save returns False the form stays open, so the user can correct the field named in
        ' the warning.
        If Save() Then
            Me.Close()
        End If
    End Sub

    Private Sub cboConnectionMethod_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboConnectionMethod.SelectedIndexChanged
        Dim objConnection As TPPRealTimeConnection

        ' Reads the new selection through the same parsing that Save uses.
        objConnection = Me.GetConnectionMethod
        ' The dial-up list can be used only when dial-up is the chosen method.
        Me.grpRAS.Enabled = (objConnection = TPPRealTimeConnection.DialUp)
    End Sub

#End Region

End Class
