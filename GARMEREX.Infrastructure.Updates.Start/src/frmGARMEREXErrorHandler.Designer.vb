Partial Class frmGARMEREXErrorHandler
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblErrorTitle As System.Windows.Forms.Label
    Friend WithEvents lblApplicationLabel As System.Windows.Forms.Label
    Friend WithEvents lblApplication As System.Windows.Forms.Label
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents lblSourceLabel As System.Windows.Forms.Label
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdContinue As System.Windows.Forms.Button
    Friend WithEvents cmdQuit As System.Windows.Forms.Button
    Friend WithEvents lblDetailsLabel As System.Windows.Forms.Label
    Friend WithEvents cmdCopy As System.Windows.Forms.Button
    Friend WithEvents txtDetails As System.Windows.Forms.TextBox
    Friend WithEvents lblObject As System.Windows.Forms.Label
    Friend WithEvents lblObjectLabel As System.Windows.Forms.Label
    Friend WithEvents lblMethodLabel As System.Windows.Forms.Label
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents txtMethod As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGARMEREXErrorHandler))
        Me.lblErrorTitle = New System.Windows.Forms.Label
        Me.lblApplicationLabel = New System.Windows.Forms.Label
        Me.lblApplication = New System.Windows.Forms.Label
        Me.lblSource = New System.Windows.Forms.Label
        Me.lblSourceLabel = New System.Windows.Forms.Label
        Me.pnlButton = New System.Windows.Forms.Panel
        Me.cmdCopy = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdContinue = New System.Windows.Forms.Button
        Me.cmdQuit = New System.Windows.Forms.Button
        Me.lblObject = New System.Windows.Forms.Label
        Me.lblObjectLabel = New System.Windows.Forms.Label
        Me.lblDetailsLabel = New System.Windows.Forms.Label
        Me.txtDetails = New System.Windows.Forms.TextBox
        Me.lblMethodLabel = New System.Windows.Forms.Label
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.txtMethod = New System.Windows.Forms.TextBox
        Me.pnlButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblErrorTitle
        '
        Me.lblErrorTitle.Location = New System.Drawing.Point(72, 12)
        Me.lblErrorTitle.Name = "lblErrorTitle"
        Me.lblErrorTitle.Size = New System.Drawing.Size(424, 32)
        Me.lblErrorTitle.TabIndex = 1
        Me.lblErrorTitle.Text = "An error has occurred!  If you click continue, the application will ignore this e" & _
            "rror and attempt to continue.  If you click Quit, the application will shut down " & _
            "immediately."
        '
        'lblApplicationLabel
        '
        Me.lblApplicationLabel.Location = New System.Drawing.Point(4, 56)
        Me.lblApplicationLabel.Name = "lblApplicationLabel"
        Me.lblApplicationLabel.Size = New System.Drawing.Size(64, 16)
        Me.lblApplicationLabel.TabIndex = 2
        Me.lblApplicationLabel.Text = "Application:"
        Me.lblApplicationLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblApplication
        '
        Me.lblApplication.Location = New System.Drawing.Point(72, 56)
        Me.lblApplication.Name = "lblApplication"
        Me.lblApplication.Size = New System.Drawing.Size(424, 16)
        Me.lblApplication.TabIndex = 3
        '
        'lblSource
        '
        Me.lblSource.Location = New System.Drawing.Point(72, 76)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(424, 16)
        Me.lblSource.TabIndex = 5
        '
        'lblSourceLabel
        '
        Me.lblSourceLabel.Location = New System.Drawing.Point(4, 76)
        Me.lblSourceLabel.Name = "lblSourceLabel"
        Me.lblSourceLabel.Size = New System.Drawing.Size(64, 16)
        Me.lblSourceLabel.TabIndex = 4
        Me.lblSourceLabel.Text = "Source:"
        Me.lblSourceLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pnlButton
        '
        Me.pnlButton.Controls.Add(Me.cmdCopy)
        Me.pnlButton.Controls.Add(Me.cmdPrint)
        Me.pnlButton.Controls.Add(Me.cmdContinue)
        Me.pnlButton.Controls.Add(Me.cmdQuit)
        Me.pnlButton.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlButton.Location = New System.Drawing.Point(0, 322)
        Me.pnlButton.Name = "pnlButton"
        Me.pnlButton.Size = New System.Drawing.Size(500, 36)
        Me.pnlButton.TabIndex = 0
        Me.pnlButton.TabStop = True
        '
        'cmdCopy
        '
        Me.cmdCopy.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCopy.Location = New System.Drawing.Point(148, 4)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(110, 25)
        Me.cmdCopy.TabIndex = 3
        Me.cmdCopy.Text = "C&opy to Clipboard"
        '
        'cmdPrint
        '
        Me.cmdPrint.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdPrint.Location = New System.Drawing.Point(68, 4)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(70, 25)
        Me.cmdPrint.TabIndex = 2
        Me.cmdPrint.Text = "&Print"
        '
        'cmdContinue
        '
        Me.cmdContinue.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdContinue.Location = New System.Drawing.Point(268, 4)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(70, 25)
        Me.cmdContinue.TabIndex = 0
        Me.cmdContinue.Text = "&Continue"
        '
        'cmdQuit
        '
        Me.cmdQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdQuit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdQuit.Location = New System.Drawing.Point(348, 4)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.Size = New System.Drawing.Size(70, 25)
        Me.cmdQuit.TabIndex = 1
        Me.cmdQuit.Text = "&Quit"
        '
        'lblObject
        '
        Me.lblObject.Location = New System.Drawing.Point(72, 96)
        Me.lblObject.Name = "lblObject"
        Me.lblObject.Size = New System.Drawing.Size(424, 16)
        Me.lblObject.TabIndex = 7
        '
        'lblObjectLabel
        '
        Me.lblObjectLabel.Location = New System.Drawing.Point(4, 96)
        Me.lblObjectLabel.Name = "lblObjectLabel"
        Me.lblObjectLabel.Size = New System.Drawing.Size(64, 16)
        Me.lblObjectLabel.TabIndex = 6
        Me.lblObjectLabel.Text = "Object:"
        Me.lblObjectLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDetailsLabel
        '
        Me.lblDetailsLabel.Location = New System.Drawing.Point(4, 168)
        Me.lblDetailsLabel.Name = "lblDetailsLabel"
        Me.lblDetailsLabel.Size = New System.Drawing.Size(64, 16)
        Me.lblDetailsLabel.TabIndex = 10
        Me.lblDetailsLabel.Text = "Details:"
        Me.lblDetailsLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDetails
        '
        Me.txtDetails.Location = New System.Drawing.Point(72, 168)
        Me.txtDetails.Multiline = True
        Me.txtDetails.Name = "txtDetails"
        Me.txtDetails.ReadOnly = True
        Me.txtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDetails.Size = New System.Drawing.Size(424, 148)
        Me.txtDetails.TabIndex = 11
        Me.txtDetails.TabStop = False
        Me.txtDetails.Text = ""
        '
        'lblMethodLabel
        '
        Me.lblMethodLabel.Location = New System.Drawing.Point(8, 116)
        Me.lblMethodLabel.Name = "lblMethodLabel"
        Me.lblMethodLabel.Size = New System.Drawing.Size(64, 16)
        Me.lblMethodLabel.TabIndex = 8
        Me.lblMethodLabel.Text = "Method:"
        Me.lblMethodLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'picIcon
        '
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
        Me.picIcon.Location = New System.Drawing.Point(12, 4)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(48, 48)
        Me.picIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picIcon.TabIndex = 12
        Me.picIcon.TabStop = False
        '
        'txtMethod
        '
        Me.txtMethod.Location = New System.Drawing.Point(72, 116)
        Me.txtMethod.Multiline = True
        Me.txtMethod.Name = "txtMethod"
        Me.txtMethod.ReadOnly = True
        Me.txtMethod.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMethod.Size = New System.Drawing.Size(424, 52)
        Me.txtMethod.TabIndex = 9
        Me.txtMethod.TabStop = False
        Me.txtMethod.Text = ""
        '
        'frmGARMEREXErrorHandler
        '
        Me.AcceptButton = Me.cmdContinue
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdQuit
        Me.ClientSize = New System.Drawing.Size(500, 358)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtMethod)
        Me.Controls.Add(Me.txtDetails)
        Me.Controls.Add(Me.picIcon)
        Me.Controls.Add(Me.lblMethodLabel)
        Me.Controls.Add(Me.lblDetailsLabel)
        Me.Controls.Add(Me.lblObject)
        Me.Controls.Add(Me.lblObjectLabel)
        Me.Controls.Add(Me.pnlButton)
        Me.Controls.Add(Me.lblSource)
        Me.Controls.Add(Me.lblSourceLabel)
        Me.Controls.Add(Me.lblApplication)
        Me.Controls.Add(Me.lblApplicationLabel)
        Me.Controls.Add(Me.lblErrorTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmGARMEREXErrorHandler"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "GARMEREX Error Handling"
        Me.pnlButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
