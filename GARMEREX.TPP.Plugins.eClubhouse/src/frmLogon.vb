Option Strict On
Option Explicit On

''' <summary>
''' eClubhouse logon: CeClubhouseSettings.ShowLogon fills it with the stored user name, password and
''' Remember flag and reads the three back after OK.
''' </summary>
Public Class frmLogon

    Public Sub New(ByVal szUsername As String, ByVal szPassword As String, ByVal bRemember As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        txtUsername.Text = szUsername
        txtPassword.Text = szPassword
        chkRemember.Checked = bRemember
        EnableOK()
    End Sub

    Public ReadOnly Property Username() As String
        Get
            Return txtUsername.Text
        End Get
    End Property

    Public ReadOnly Property Password() As String
        Get
            Return txtPassword.Text
        End Get
    End Property

    Public ReadOnly Property Remember() As Boolean
        Get
            Return chkRemember.Checked
        End Get
    End Property

    ' OK needs a user name; the password may be blank.
    Private Sub EnableOK()
        cmdOK.Enabled = (txtUsername.Text.Trim.Length > 0)
    End Sub

    Private Sub txtUsername_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUsername.TextChanged
        EnableOK()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
