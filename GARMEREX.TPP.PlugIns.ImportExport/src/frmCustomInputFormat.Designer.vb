Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Controls.Grid

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomInputFormat
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Friend WithEvents gsFormat As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection

#Region " Windows Form Designer generated code "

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gsFormat = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(250, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(177, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 302)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(484, 36)
        '
        'gsFormat
        '
        Me.gsFormat.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.None
        Me.gsFormat.AutoResize = True
        Me.gsFormat.ButtonStyle = System.Windows.Forms.FlatStyle.Popup
        Me.gsFormat.CaptionAvailable = "Available"
        Me.gsFormat.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsFormat.CaptionHeight = 16
        Me.gsFormat.CaptionSelected = "Selected"
        Me.gsFormat.CaptionShow = True
        Me.gsFormat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gsFormat.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.None
        Me.gsFormat.Location = New System.Drawing.Point(0, 0)
        Me.gsFormat.Name = "gsFormat"
        Me.gsFormat.Redraw = True
        Me.gsFormat.SelectionLimit = 0
        Me.gsFormat.ShowMoveAllButtons = False
        Me.gsFormat.ShowMoveButtons = True
        Me.gsFormat.ShowUpDownButtons = True
        Me.gsFormat.Size = New System.Drawing.Size(484, 302)
        Me.gsFormat.TabIndex = 0
        '
        'frmCustomInputFormat
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(484, 338)
        Me.ControlBox = False
        Me.Controls.Add(Me.gsFormat)
        Me.Name = "frmCustomInputFormat"
        Me.Text = "Custom Input Format"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.gsFormat, 0)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
