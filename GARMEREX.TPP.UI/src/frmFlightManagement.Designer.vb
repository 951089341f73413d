Partial Class frmFlightManagement
    Inherits GARMEREX.TPP.UI.frmGroupManagement

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.cmdBreakpoints = New System.Windows.Forms.Button
        Me.cmdDistribute = New System.Windows.Forms.Button
        Me.mnuGrid = New System.Windows.Forms.ContextMenu
        Me.mnuGridMove0 = New System.Windows.Forms.MenuItem
        Me.mnuGridMove1 = New System.Windows.Forms.MenuItem
        Me.mnuGridSep1 = New System.Windows.Forms.MenuItem
        Me.mnuGridCancel = New System.Windows.Forms.MenuItem
        Me.pnlFlight1 = New System.Windows.Forms.Panel
        Me.fmFlight1 = New GARMEREX.TPP.UI.ctlFlightManagement
        Me.pnlFlight2 = New System.Windows.Forms.Panel
        Me.fmFlight2 = New GARMEREX.TPP.UI.ctlFlightManagement
        Me.cboGroup = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblAvailable = New System.Windows.Forms.Label
        Me.chkMultiple = New System.Windows.Forms.CheckBox
        Me.chkConfirm = New System.Windows.Forms.CheckBox
        Me.pnlAvailableTopGroup.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.pnlAvailableBottom.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.pnlFlight1.SuspendLayout()
        Me.pnlFlight2.SuspendLayout()
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(570, 4)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.TabIndex = 5
        '
        'cmdUndo
        '
        Me.cmdUndo.Location = New System.Drawing.Point(351, 4)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.TabIndex = 2
        '
        'pnlAvailableTopGroup
        '
        Me.pnlAvailableTopGroup.Controls.Add(Me.lblAvailable)
        Me.pnlAvailableTopGroup.Controls.Add(Me.cboGroup)
        Me.pnlAvailableTopGroup.Controls.Add(Me.lblGroup)
        Me.pnlAvailableTopGroup.Name = "pnlAvailableTopGroup"
        Me.pnlAvailableTopGroup.Size = New System.Drawing.Size(252, 37)
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.pnlFlight2)
        Me.pnlInfo.Controls.Add(Me.pnlFlight1)
        Me.pnlInfo.Name = "pnlInfo"
        '
        'pnlAvailable
        '
        Me.pnlAvailable.DockPadding.Left = 4
        Me.pnlAvailable.DockPadding.Right = 4
        Me.pnlAvailable.Name = "pnlAvailable"
        '
        'pnlAvailableBottom
        '
        Me.pnlAvailableBottom.Controls.Add(Me.chkConfirm)
        Me.pnlAvailableBottom.Controls.Add(Me.chkMultiple)
        Me.pnlAvailableBottom.Name = "pnlAvailableBottom"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(497, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 4
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(424, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 3
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdDistribute)
        Me.pnlButtons.Controls.Add(Me.cmdBreakpoints)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdBreakpoints, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDistribute, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdUndo, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdApply, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        '
        'cmdBreakpoints
        '
        Me.cmdBreakpoints.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdBreakpoints.Location = New System.Drawing.Point(153, 4)
        Me.cmdBreakpoints.Name = "cmdBreakpoints"
        Me.cmdBreakpoints.Size = New System.Drawing.Size(78, 25)
        Me.cmdBreakpoints.TabIndex = 0
        Me.cmdBreakpoints.Text = "Breakpoints"
        '
        'cmdDistribute
        '
        Me.cmdDistribute.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDistribute.Location = New System.Drawing.Point(239, 4)
        Me.cmdDistribute.Name = "cmdDistribute"
        Me.cmdDistribute.Size = New System.Drawing.Size(104, 25)
        Me.cmdDistribute.TabIndex = 1
        Me.cmdDistribute.Text = "Distribute Flights"
        '
        'mnuGrid
        '
        Me.mnuGrid.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuGridMove0, Me.mnuGridMove1, Me.mnuGridSep1, Me.mnuGridCancel})
        '
        'mnuGridMove0
        '
        Me.mnuGridMove0.Index = 0
        Me.mnuGridMove0.Text = "Move to 1"
        '
        'mnuGridMove1
        '
        Me.mnuGridMove1.Index = 1
        Me.mnuGridMove1.Text = "Move to 2"
        '
        'mnuGridSep1
        '
        Me.mnuGridSep1.Index = 2
        Me.mnuGridSep1.Text = "-"
        '
        'mnuGridCancel
        '
        Me.mnuGridCancel.Index = 3
        Me.mnuGridCancel.Text = "Cancel"
        '
        'pnlFlight1
        '
        Me.pnlFlight1.Controls.Add(Me.fmFlight1)
        Me.pnlFlight1.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFlight1.DockPadding.Left = 4
        Me.pnlFlight1.DockPadding.Right = 4
        Me.pnlFlight1.Location = New System.Drawing.Point(0, 0)
        Me.pnlFlight1.Name = "pnlFlight1"
        Me.pnlFlight1.Size = New System.Drawing.Size(260, 400)
        Me.pnlFlight1.TabIndex = 0
        '
        'fmFlight1
        '
        Me.fmFlight1.Confirmations = False
        Me.fmFlight1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fmFlight1.Location = New System.Drawing.Point(4, 0)
        Me.fmFlight1.Name = "fmFlight1"
        Me.fmFlight1.Position = CGHINDragDrop.GARMEREXDragDropSource.Area1
        Me.fmFlight1.Size = New System.Drawing.Size(252, 400)
        Me.fmFlight1.TabIndex = 0
        Me.fmFlight1.Teams = False
        '
        'pnlFlight2
        '
        Me.pnlFlight2.Controls.Add(Me.fmFlight2)
        Me.pnlFlight2.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlFlight2.DockPadding.Left = 4
        Me.pnlFlight2.DockPadding.Right = 4
        Me.pnlFlight2.Location = New System.Drawing.Point(260, 0)
        Me.pnlFlight2.Name = "pnlFlight2"
        Me.pnlFlight2.Size = New System.Drawing.Size(260, 400)
        Me.pnlFlight2.TabIndex = 1
        '
        'fmFlight2
        '
        Me.fmFlight2.Confirmations = False
        Me.fmFlight2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fmFlight2.Location = New System.Drawing.Point(4, 0)
        Me.fmFlight2.Name = "fmFlight2"
        Me.fmFlight2.Position = CGHINDragDrop.GARMEREXDragDropSource.Area2
        Me.fmFlight2.Size = New System.Drawing.Size(252, 400)
        Me.fmFlight2.TabIndex = 0
        Me.fmFlight2.Teams = False
        '
        'cboGroup
        '
        Me.cboGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboGroup.AutoComplete = False
        Me.cboGroup.DisplayMember = "Text"
        Me.cboGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGroup.DropdownWidthAuto = True
        Me.cboGroup.Location = New System.Drawing.Point(48, 16)
        Me.cboGroup.Name = "cboGroup"
        Me.cboGroup.Size = New System.Drawing.Size(204, 21)
        Me.cboGroup.TabIndex = 1
        Me.cboGroup.Value = Nothing
        Me.cboGroup.ValueMember = "Key"
        '
        'lblGroup
        '
        Me.lblGroup.Location = New System.Drawing.Point(4, 16)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.Size = New System.Drawing.Size(44, 21)
        Me.lblGroup.TabIndex = 0
        Me.lblGroup.Text = "Group:"
        Me.lblGroup.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAvailable
        '
        Me.lblAvailable.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvailable.Location = New System.Drawing.Point(0, 0)
        Me.lblAvailable.Name = "lblAvailable"
        Me.lblAvailable.Size = New System.Drawing.Size(252, 16)
        Me.lblAvailable.TabIndex = 4
        Me.lblAvailable.Text = "Available"
        Me.lblAvailable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkMultiple
        '
        Me.chkMultiple.Location = New System.Drawing.Point(104, 4)
        Me.chkMultiple.Name = "chkMultiple"
        Me.chkMultiple.Size = New System.Drawing.Size(148, 16)
        Me.chkMultiple.TabIndex = 1
        Me.chkMultiple.Text = "Allow Multiple Selections"
        '
        'chkConfirm
        '
        Me.chkConfirm.Location = New System.Drawing.Point(4, 4)
        Me.chkConfirm.Name = "chkConfirm"
        Me.chkConfirm.Size = New System.Drawing.Size(96, 16)
        Me.chkConfirm.TabIndex = 0
        Me.chkConfirm.Text = "Confirmations"
        '
        'frmFlightManagement
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(780, 436)
        Me.Name = "frmFlightManagement"
        Me.Text = "Flight Management"
        Me.pnlAvailableTopGroup.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlAvailableBottom.ResumeLayout(False)
        Me.pnlButtons.ResumeLayout(False)
        Me.pnlFlight1.ResumeLayout(False)
        Me.pnlFlight2.ResumeLayout(False)

    End Sub
    Public WithEvents cmdBreakpoints As System.Windows.Forms.Button
    Public WithEvents cmdDistribute As System.Windows.Forms.Button
    Friend WithEvents mnuGrid As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuGridMove0 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGridMove1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGridSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGridCancel As System.Windows.Forms.MenuItem
    Friend WithEvents pnlFlight1 As System.Windows.Forms.Panel
    Friend WithEvents fmFlight1 As GARMEREX.TPP.UI.ctlFlightManagement
    Friend WithEvents pnlFlight2 As System.Windows.Forms.Panel
    Friend WithEvents fmFlight2 As GARMEREX.TPP.UI.ctlFlightManagement
    Friend WithEvents cboGroup As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblAvailable As System.Windows.Forms.Label
    Protected WithEvents chkMultiple As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfirm As System.Windows.Forms.CheckBox

End Class
