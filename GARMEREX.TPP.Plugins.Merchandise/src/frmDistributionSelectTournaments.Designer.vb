Option Strict On
Option Explicit On

Partial Class frmDistributionSelectTournaments
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Friend WithEvents gsTournament As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.gsTournament = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(345, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 254)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.TabIndex = 1
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(272, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'gsTournament
        '
        Me.gsTournament.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.MultiColumn
        Me.gsTournament.AutoResize = True
        Me.gsTournament.ButtonStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gsTournament.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsTournament.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.MoveToSelected
        Me.gsTournament.Location = New System.Drawing.Point(4, 4)
        Me.gsTournament.Name = "gsTournament"
        Me.gsTournament.Redraw = True
        Me.gsTournament.SelectionLimit = 0
        Me.gsTournament.ShowMoveAllButtons = True
        Me.gsTournament.ShowMoveButtons = True
        Me.gsTournament.ShowUpDownButtons = True
        Me.gsTournament.Size = New System.Drawing.Size(672, 248)
        Me.gsTournament.TabIndex = 0
        '
        'frmDistributionSelectTournaments
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(676, 290)
        Me.ControlBox = False
        Me.Controls.Add(Me.gsTournament)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmDistributionSelectTournaments"
        Me.Text = "Select Tournaments"
        Me.Controls.SetChildIndex(Me.gsTournament, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
