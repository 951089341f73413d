<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportSelectionPlayer
    Inherits GARMEREX.TPP.UI.frmReportSelectionDynamic

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents gsPlayer As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gsPlayer = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(292, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(219, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 316)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(570, 36)
        '
        'gsPlayer
        '
        Me.gsPlayer.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.SingleColumn
        Me.gsPlayer.AutoResize = True
        Me.gsPlayer.ButtonStyle = System.Windows.Forms.FlatStyle.Popup
        Me.gsPlayer.CaptionAvailable = "Available"
        Me.gsPlayer.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsPlayer.CaptionHeight = 16
        Me.gsPlayer.CaptionSelected = "Selected"
        Me.gsPlayer.CaptionShow = True
        Me.gsPlayer.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.MoveToSelected
        Me.gsPlayer.Location = New System.Drawing.Point(4, 4)
        Me.gsPlayer.Name = "gsPlayer"
        Me.gsPlayer.Redraw = True
        Me.gsPlayer.SelectionLimit = 0
        Me.gsPlayer.ShowMoveAllButtons = True
        Me.gsPlayer.ShowMoveButtons = True
        Me.gsPlayer.ShowUpDownButtons = False
        Me.gsPlayer.Size = New System.Drawing.Size(558, 308)
        Me.gsPlayer.TabIndex = 1001
        '
        'frmReportSelectionPlayer
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(570, 352)
        Me.Controls.Add(Me.gsPlayer)
        Me.Name = "frmReportSelectionPlayer"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.gsPlayer, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
