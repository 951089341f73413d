' This form edits the settings stored on a CATTConnect object and, unless it was opened for
' settings only, dials through that object. SetupForm copies the modem, number, region, toll-free
' flag, number format and prefix into the controls. Save writes them back once ValidateForm
' passes, and DialConnection then calls Dial and closes the form or stays open depending on the
' outcome. While a dial runs, the OK button acts as a cancel request: it sets m_bCancel, which the
' AttServerWaitConnect handler passes back to the connection, and status events update lblStatus.
' An automatic dial starts on the first Activated event, not during construction.
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls


Public Class frmDial
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' InitializeComponent must run before SetupForm, because SetupForm fills and reads the
    ''' designer-created controls.
    ''' </summary>
    Public Sub New(ByVal objAtt As CATTConnect, _
                   Optional ByVal bSettingsOnly As Boolean = False, _
                   Optional ByVal bDialAuto As Boolean = False)
        '
        ' Required for Windows Form Designer support
        '
        InitializeComponent()
        SetupForm(objAtt, bSettingsOnly, bDialAuto)
    End Sub

#End Region

    ''' <summary>
    ''' Decides whether lblWarning is shown and whether ValidateForm asks for confirmation. It
    ''' changes only when frmSelectNumber returns OK.
    ''' </summary>
    Private m_bUseTollFree As Boolean
    Private m_bSettingsOnly As Boolean
    ''' <summary>
    ''' Reset at the start of each dial and set by cmdOK while connecting. The wait-connect handler
    ''' returns it to the connection as the cancel request.
    ''' </summary>
    Private m_bCancel As Boolean
    ''' <summary>
    ''' Holds the automatic dial request. It is cleared on first activation so the dial starts only
    ''' once.
    ''' </summary>
    Private m_bDialAuto As Boolean
    ''' <summary>
    ''' True only while Dial is running. It makes cmdOK request cancellation instead of saving.
    ''' </summary>
    Private m_bConnecting As Boolean
    ''' <summary>
    ''' Set only when silent validation passed at setup. It also makes a failed dial close the form
    ''' with Cancel instead of leaving it open.
    ''' </summary>
    Private m_bDialAutomatically As Boolean

    ''' <summary>
    ''' WithEvents is needed for the Handles clauses on the AT&amp;T event handlers below.
    ''' </summary>
    Private WithEvents m_objATT As CATTConnect

    'Region, returned from AT&T
    Private m_szRegion As String

#Region " Private Methods "

    Private Sub SetupForm(ByVal objAtt As CATTConnect, _
                          Optional ByVal bSettingsOnly As Boolean = False, _
                          Optional ByVal bDialAuto As Boolean = False)
        Me.m_objATT = objAtt
        Me.m_bSettingsOnly = bSettingsOnly
        Me.m_bDialAuto = bDialAuto

        Me.lblWarning.Text = ("A toll free number is provided for clubs that do not have a local number.  " & _
                              "We strongly recommend the use of local access numbers for each location, as the performance and satisfactory " & _
                              "level are much greater than that of a toll free number.  If no local number is available and you must use a toll free " & _
                              "number, please check back periodically for phone list updates.")

        If m_bSettingsOnly Then
            Me.Text = "AT&T Dialer Settings"
        Else
            Me.Text = "Connect via AT&T Dialer"
        End If

        'Populate Combo Options
        Me.PopulateModemList()
        ' The list is filled from the enum member names, then Format10 is removed so the user
        ' cannot choose it.
        Me.cboFormat.LoadFromEnum(GetType(GARMEREXAttNumberFormat), True)
        Me.cboFormat.RemoveItem(GARMEREXAttNumberFormat.Format10)

        'Setup the settings for the form itself
        With Me.m_objATT
            Me.m_bUseTollFree = .UseTollFree
            Me.m_szRegion = .Region
            Dim szModem As String = .Modem
            ' The stored modem is selected only if it is in the current list. Otherwise the first
            ' modem chosen by PopulateModemList stays selected.
            If Me.cboModem.FindItem(.Modem) IsNot Nothing Then
                Me.cboModem.Value = szModem
            End If
            Me.lblPhone.Text = .Number
            ' The format is stored as its member name, which is the form ATTNumberFormat later
            ' gives to Enum.Parse.
            Me.cboFormat.Value = .NumberFormat.ToString()
            Me.txtPrefix.Text = .Prefix

            If bSettingsOnly Then
                Me.cmdOK.Text = "OK"
                Me.cmdCancel.Text = "Cancel"
            Else
                Me.cmdOK.Text = "Connect"
                Me.cmdCancel.Text = "Exit"
            End If
        End With

        'Disable phone option 
        Me.EnablePhoneSettings(False)

        'Check for Autoconnect From shorcut
        If Me.m_bDialAuto Then
            ' Silent validation shows no message boxes and skips the toll-free question, so an
            ' automatic dial can go ahead with a toll-free number without asking.
            If Me.ValidateForm(True) Then
                Me.m_bDialAutomatically = True
            End If
        End If

        Me.SetupScreenSize(False)

        ' Put the form in a middle location on the screen
        Me.CenterToScreen()
    End Sub

    ''' <summary>
    ''' Height is the non-client height (Height minus ClientSize.Height), plus the bottom of pnlTop,
    ''' plus the button panel, plus a 4 pixel margin. For example, a border of 30, pnlTop at 0 with
    ''' height 200, and buttons of 40 give 274. A 60 pixel warning adds 64, giving 338.
    ''' </summary>
    Private Sub SetupScreenSize(ByVal bDialing As Boolean)
        'Setup the size of the form
        Dim nHeight As Integer = Me.Height - Me.ClientSize.Height + Me.pnlTop.Top + Me.pnlTop.Height + Me.pnlButtons.Height + 4

        If bDialing Then
            nHeight += Me.lblStatus.Height
        End If

        If Me.m_bUseTollFree Then
            nHeight += (Me.lblWarning.Height + 4)
        End If

        Me.Height = nHeight
        Me.lblWarning.Visible = Me.m_bUseTollFree
        Me.lblStatus.Visible = bDialing
    End Sub

    ''' <summary>
    ''' Selecting index 0 means ValidateForm passes whenever at least one modem exists. An empty
    ''' list leaves SelectedIndex at -1, which ValidateForm rejects.
    ''' </summary>
    Private Sub PopulateModemList()
        Dim arrList As String() = Me.m_objATT.ModemList
        With Me.cboModem
            .BeginUpdate()
            .Items.Clear()

            Dim szModem As String
            For Each szModem In arrList
                .AddItem(szModem, szModem)
            Next

            If .Items.Count > 0 Then
                .SelectedIndex = 0
            End If

            .EndUpdate()
        End With
    End Sub

    ''' <summary>
    ''' On a failed validation the function falls through and returns False, and the connection
    ''' object is left unchanged.
    ''' </summary>
    Private Function Save() As Boolean
        If Me.ValidateForm(False) Then
            'Modify the current connection settings
            With Me.m_objATT
                ' cboModem.Text equals the item value here, because PopulateModemList adds each
                ' modem with the same text and value.
                .Modem = Me.cboModem.Text
                .Number = Me.lblPhone.Text
                .UseTollFree = Me.m_bUseTollFree
                .Region = Me.m_szRegion
                .NumberFormat = Me.ATTNumberFormat()
                .Prefix = Me.txtPrefix.Text
            End With
            Return True
        End If
    End Function

    ''' <summary>
    ''' The checks run in order: modem, then phone number, then toll-free confirmation. Any path
    ''' that does not reach Return True yields False, including answering No to the toll-free
    ''' question.
    ''' </summary>
    Private Function ValidateForm(ByVal bSilent As Boolean) As Boolean
        If Me.cboModem.SelectedIndex < 0 Then
            If Not bSilent Then
                MessageBox.Show("Please select a modem and try again.", "AT&T Dialer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        ElseIf Me.lblPhone.Text Is Nothing OrElse Me.lblPhone.Text.Length = 0 Then
            If Not bSilent Then
                MessageBox.Show("Please select a phone number and try again.", "AT&T Dialer", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

        Else
            'Check for toll free number
            If Me.m_bUseTollFree AndAlso Not bSilent Then
                Dim sb As New System.Text.StringBuilder
                Call sb.Append("A toll free number is provided for clubs that do not have a local number.  " & _
                               "We strongly recommend the use of local access numbers for each location, as the performance and satisfactory " & _
                               "level are much greater than that of a toll free number.  If no local number is available and you must use a toll free " & _
                               "number, please check back periodically for phone list updates.")
                Call sb.Append(vbCrLf)
                Call sb.Append(vbCrLf)
                Call sb.Append("Would you like to use the toll free number selected?")
                If MessageBox.Show(sb.ToString, "AT&T Dialer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    Exit Function
                End If
            End If

            Return True
        End If
    End Function

    ''' <summary>
    ''' EnablePhoneSettings(True) locks the inputs, shows lblStatus and turns cmdOK into the cancel
    ''' control before the dial begins.
    ''' </summary>
    Private Sub DialConnection()
        Me.m_bConnecting = True
        Me.m_bCancel = False

        'Disable phone connect setup options
        Me.EnablePhoneSettings(True)

        Dim bConnected As Boolean
        Try
            bConnected = Me.m_objATT.Dial(Nothing, Nothing, GARMEREXAttNumberFormat.FormatNotSet, Nothing)
        Catch ex As Exception
            Throw ex
        Finally
            ' The controls are restored in Finally so they come back even when Dial throws.
            Me.EnablePhoneSettings(False)
        End Try

        Me.m_bConnecting = False

        ' Setting DialogResult closes the modal form. After a failed manual dial the form stays
        ' open so the user can retry or change settings.
        If bConnected Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Application.DoEvents()

        ElseIf Me.m_bDialAutomatically Then
            'Dial was unsuccessfull, but specified to dial automatically so close the form
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Application.DoEvents()
        End If
    End Sub

#End Region

#Region " Public Properties and Methods "

    Public Function ATTNumber() As String
        Return Me.lblPhone.Text
    End Function

    Public Function ATTModem() As String
        Return Me.cboModem.Value
    End Function

    Public Function ATTNumberFormat() As GARMEREXAttNumberFormat
        ' Enum.Parse needs cboFormat.Value to hold a member name of GARMEREXAttNumberFormat,
        ' and throws otherwise.
        Return CType(System.Enum.Parse(GetType(GARMEREXAttNumberFormat), Me.cboFormat.Value), GARMEREXAttNumberFormat)
    End Function

    Public Function ATTPrefix() As String
        Return Me.txtPrefix.Text
    End Function

#End Region

#Region " AT&T Events  "

    ''' <summary>
    ''' The checks are prioritised: Connected beats ReadyToTransmit, which beats a non-empty
    ''' Message, and anything else shows a generic message. DoEvents lets the label repaint when the
    ''' event arrives while the UI thread is busy.
    ''' </summary>
    Private Sub m_objATT_AttServerStatusChanged(ByVal sender As Object, ByVal e As ATTStatusChanges) Handles m_objATT.AttServerStatusChanged
        If e.Connected Then
            'Update screen with connected information
            Me.lblStatus.Text = "Connected, Acquiring Settings..."

        ElseIf e.ReadyToTransmit Then
            'Modem is ready to transmit data
            Me.lblStatus.Text = "Ready."

        ElseIf e.Message IsNot Nothing AndAlso e.Message.Length > 0 Then
            Me.lblStatus.Text = e.Message

        Else
            'Update general information
            Me.lblStatus.Text = "Connecting..."
        End If

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so setting it hands the user's cancel request back to the connection while
    ''' it waits to connect.
    ''' </summary>
    Private Sub m_attObj_AttServerWaitConnect(ByVal sender As Object, ByRef Cancel As Boolean) Handles m_objATT.AttServerWaitConnect
        Cancel = Me.m_bCancel
    End Sub

#End Region

#Region " Screen Events "

    ''' <summary>
    ''' cmdOK is deliberately left enabled so it can serve as the Cancel button during a dial.
    ''' </summary>
    Private Sub EnablePhoneSettings(ByVal bDial As Boolean)
        'Set whether to disable the selected setting
        Me.lblModem.Enabled = Not bDial
        Me.cboModem.Enabled = Not bDial
        Me.lblPhoneLabel.Enabled = Not bDial
        Me.lblPhone.Enabled = Not bDial
        Me.lblFormat.Enabled = Not bDial
        Me.cboFormat.Enabled = Not bDial
        Me.lblPrefix.Enabled = Not bDial
        Me.txtPrefix.Enabled = Not bDial
        Me.cmdSetNumber.Enabled = Not bDial
        Me.cmdCancel.Enabled = Not bDial

        Me.SetupScreenSize(bDial)

        If bDial Then
            Me.cmdOK.Text = "Cancel"
            Me.lblStatus.Text = "Initializing..."
        ElseIf Me.m_bSettingsOnly Then
            Me.cmdOK.Text = "OK"
        Else
            Me.cmdOK.Text = "Connect"
        End If

        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' HangUp is called only in dialing mode. In settings-only mode nothing was dialed, so the form
    ''' simply closes.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If Not Me.m_bSettingsOnly Then
            Me.m_objATT.HangUp()
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' While connecting, the click only raises the cancel flag. Otherwise the settings are saved
    ''' and the form either closes (settings only) or dials. If validation fails, nothing else
    ''' happens.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Me.m_bConnecting Then
            Me.m_bCancel = True
        Else
            If Me.Save Then
                If Me.m_bSettingsOnly Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Else
                    Me.DialConnection()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Region, number and toll-free flag are copied only when the selection dialog returns OK. The
    ''' form is resized because the warning's visibility may have changed.
    ''' </summary>
    Private Sub cmdSetNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetNumber.Click

        Dim dialog As New frmSelectNumber(Me.m_objATT, Me.lblPhone.Text, Me.m_bUseTollFree)
        Dim bChanged As Boolean = (SetupModalDialog(dialog, False, Me) = System.Windows.Forms.DialogResult.OK)

        If bChanged Then
            'Phone number and toll free option has changed
            Me.m_bUseTollFree = dialog.UseTollFree
            Me.SetupScreenSize(False)

            Me.m_szRegion = dialog.ATTRegion
            Me.lblPhone.Text = dialog.ATTNumber()
        End If

    End Sub

    Private Sub frmDial_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'This is important that the dial automatically is executed after the form loads and not
        'during the load process.  The lblStatus is used to indicate the current pocess
        'status and setting it while the form is still loading an unexpected instance is shown.
        'm_bDialAuto is cleared so the automatic dial starts only once.
        If Me.m_bDialAutomatically AndAlso Me.m_bDialAuto Then
            Me.m_bDialAuto = False
            Me.DialConnection()
        End If
    End Sub

    Private Sub txtPrefix_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrefix.TextChanged

    End Sub

    ''' <summary>
    ''' Chr(Keys.D0) to Chr(Keys.D9) are the characters "0" to "9", and Chr(Keys.Back) is backspace.
    ''' So "9,1" can be typed, but "-" or a letter cannot.
    ''' </summary>
    Private Sub txtPrefix_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPrefix.KeyPress
        'Allow only numbers, comma's and a backspace character
        Select Case e.KeyChar
            'Numbers
            Case Chr(Keys.D0) To Chr(Keys.D9)

                'Accept Comma and Backspace
            Case ","c, Chr(Keys.Back)

            ' Marking the key as handled stops the TextBox from inserting the character.
            Case Else
                'Eliminate the character
                e.Handled = True
        End Select
    End Sub

#End Region
End Class
