Partial Class frmPlayerExport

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

    Friend WithEvents gsPlayer As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
    Friend WithEvents lblMessage As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer 
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor. 
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gsPlayer = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
        Me.lblMessage = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdDesign
        '
        Me.cmdDesign.Name = "cmdDesign"
        '
        'cmdDelete
        '
        Me.cmdDelete.Name = "cmdDelete"
        '
        'lblFile
        '
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Text = "File:" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'txtFile
        '
        Me.txtFile.Name = "txtFile"
        '
        'cmdEdit
        '
        Me.cmdEdit.Name = "cmdEdit"
        '
        'cmdDataPath
        '
        Me.cmdDataPath.Name = "cmdDataPath"
        '
        'cboFormat
        '
        Me.cboFormat.Name = "cboFormat"
        Me.cboFormat.Size = New System.Drawing.Size(212, 21)
        '
        'pnlTop
        '
        Me.pnlTop.Name = "pnlTop"
        '
        'lblFormat
        '
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Text = "Format:" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'cmdCancel
        '
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Name = "pnlButtons"
        '
        'gsPlayer
        '
        Me.gsPlayer.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.MultiColumn
        Me.gsPlayer.AutoResize = True
        Me.gsPlayer.ButtonStyle = System.Windows.Forms.FlatStyle.Popup
        Me.gsPlayer.CaptionAvailable = "Available Players"
        Me.gsPlayer.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsPlayer.CaptionHeight = 16
        Me.gsPlayer.CaptionSelected = "Players to Export"
        Me.gsPlayer.CaptionShow = True
        Me.gsPlayer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gsPlayer.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.None
        Me.gsPlayer.Location = New System.Drawing.Point(0, 72)
        Me.gsPlayer.Name = "gsPlayer"
        Me.gsPlayer.Redraw = True
        Me.gsPlayer.SelectionLimit = 0
        Me.gsPlayer.ShowMoveAllButtons = True
        Me.gsPlayer.ShowMoveButtons = True
        Me.gsPlayer.ShowUpDownButtons = False
        Me.gsPlayer.Size = New System.Drawing.Size(568, 238)
        Me.gsPlayer.TabIndex = 1004
        '
        'lblMessage
        '
        Me.lblMessage.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblMessage.Location = New System.Drawing.Point(0, 56)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(568, 16)
        Me.lblMessage.TabIndex = 1005
        Me.lblMessage.Text = "Please Select the Players to Export Below by moving them to the right."
        Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmPlayerExport
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(568, 346)
        Me.Controls.Add(Me.gsPlayer)
        Me.Controls.Add(Me.lblMessage)
        Me.Name = "frmPlayerExport"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.lblMessage, 0)
        Me.Controls.SetChildIndex(Me.gsPlayer, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
