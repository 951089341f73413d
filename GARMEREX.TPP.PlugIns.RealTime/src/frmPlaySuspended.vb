''' <summary>
''' Edits the play-suspended flag and its message, which are held in the plug-in's Parameters.
''' SetupForm copies the current values into the check box and the text box. OK runs Save, which
''' writes both values back and closes the form only when Save succeeds. Cancel closes without
''' writing anything.
''' </summary>
Public Class frmPlaySuspended

    'This call is required by the Windows Form Designer.
    Public Sub New(ByVal objTPP As TPPRealTime)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTPP)

    End Sub

    Private m_objTPP As TPPRealTime

    Private Sub SetupForm(ByVal objTPP As TPPRealTime)

        m_objTPP = objTPP
        chkSuspended.Checked = m_objTPP.Parameters.PlaySuspended
        txtMessage.Text = m_objTPP.Parameters.PlaySuspendedMessage

    End Sub

    ''' <summary>
    ''' Returns False, the function's default after Exit Function, when suspension is checked but
    ''' the message is empty. In that case Parameters stay unchanged and the form stays open.
    ''' </summary>
    Private Function Save() As Boolean

        If chkSuspended.Checked Then
            If txtMessage.Text Is Nothing OrElse txtMessage.Text.Length = 0 Then
                MessageBox.Show("Please enter a suspended play message and try again.", m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Function
            End If
        End If

        ' When suspension is unchecked, any message text is still saved.
        m_objTPP.Parameters.PlaySuspended = chkSuspended.Checked
        m_objTPP.Parameters.PlaySuspendedMessage = txtMessage.Text

        Return True

    End Function

    Private Sub chkSuspended_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSuspended.CheckedChanged

        txtMessage.Enabled = chkSuspended.Checked
        lblMessage.Enabled = chkSuspended.Checked

        ' Turning suspension on with an empty message fills in a default text, so Save's check
        ' passes unless the user clears it.
        If chkSuspended.Checked Then
            If txtMessage.Text Is Nothing OrElse txtMessage.Text.Length = 0 Then
                txtMessage.Text = "Play Suspended"
            End If
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Me.Close()

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Save() Then Me.Close()
    End Sub

End Class
