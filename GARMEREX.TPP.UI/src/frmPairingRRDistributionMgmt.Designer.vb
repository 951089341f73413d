Partial Class frmPairingRRDistributionMgmt
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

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
        Me.grdItems = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.splItem = New System.Windows.Forms.Splitter
        Me.pnlDistribution = New System.Windows.Forms.Panel
        Me.rrdSetup = New GARMEREX.TPP.UI.ctlRRDistribution
        Me.pnlDistributionTop = New System.Windows.Forms.Panel
        Me.lblSize = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblSizeLabel = New System.Windows.Forms.Label
        Me.lblNameLabel = New System.Windows.Forms.Label
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.cmdImport = New System.Windows.Forms.Button
        Me.cmdExport = New System.Windows.Forms.Button
        Me.pnlButtons.SuspendLayout()
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDistribution.SuspendLayout()
        Me.pnlDistributionTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(509, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "Close"
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdExport)
        Me.pnlButtons.Controls.Add(Me.cmdImport)
        Me.pnlButtons.Controls.Add(Me.cmdEdit)
        Me.pnlButtons.Controls.Add(Me.cmdAdd)
        Me.pnlButtons.Controls.Add(Me.cmdDelete)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 314)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(784, 36)
        Me.pnlButtons.TabIndex = 2
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdDelete, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdAdd, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdEdit, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdImport, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdExport, 0)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(582, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Visible = False
        '
        'grdItems
        '
        Me.grdItems.BackColor = System.Drawing.SystemColors.Window
        Me.grdItems.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdItems.Dock = System.Windows.Forms.DockStyle.Left
        Me.grdItems.Location = New System.Drawing.Point(0, 0)
        Me.grdItems.Name = "grdItems"
        Me.grdItems.Size = New System.Drawing.Size(244, 314)
        Me.grdItems.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & "Frozen{BackColor:Beige;}" & vbTab & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdItems.TabIndex = 0
        '
        'splItem
        '
        Me.splItem.Location = New System.Drawing.Point(244, 0)
        Me.splItem.MinExtra = 400
        Me.splItem.MinSize = 100
        Me.splItem.Name = "splItem"
        Me.splItem.Size = New System.Drawing.Size(4, 314)
        Me.splItem.TabIndex = 2
        Me.splItem.TabStop = False
        '
        'pnlDistribution
        '
        Me.pnlDistribution.Controls.Add(Me.rrdSetup)
        Me.pnlDistribution.Controls.Add(Me.pnlDistributionTop)
        Me.pnlDistribution.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlDistribution.Location = New System.Drawing.Point(248, 0)
        Me.pnlDistribution.Name = "pnlDistribution"
        Me.pnlDistribution.Size = New System.Drawing.Size(536, 314)
        Me.pnlDistribution.TabIndex = 1
        '
        'rrdSetup
        '
        Me.rrdSetup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rrdSetup.Editable = False
        Me.rrdSetup.Location = New System.Drawing.Point(0, 32)
        Me.rrdSetup.Name = "rrdSetup"
        Me.rrdSetup.Size = New System.Drawing.Size(536, 282)
        Me.rrdSetup.TabIndex = 1
        '
        'pnlDistributionTop
        '
        Me.pnlDistributionTop.Controls.Add(Me.lblSize)
        Me.pnlDistributionTop.Controls.Add(Me.lblName)
        Me.pnlDistributionTop.Controls.Add(Me.lblSizeLabel)
        Me.pnlDistributionTop.Controls.Add(Me.lblNameLabel)
        Me.pnlDistributionTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDistributionTop.Location = New System.Drawing.Point(0, 0)
        Me.pnlDistributionTop.Name = "pnlDistributionTop"
        Me.pnlDistributionTop.Size = New System.Drawing.Size(536, 32)
        Me.pnlDistributionTop.TabIndex = 0
        '
        'lblSize
        '
        Me.lblSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSize.Location = New System.Drawing.Point(368, 4)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(52, 20)
        Me.lblSize.TabIndex = 4
        '
        'lblName
        '
        Me.lblName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblName.Location = New System.Drawing.Point(44, 4)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(280, 20)
        Me.lblName.TabIndex = 3
        '
        'lblSizeLabel
        '
        Me.lblSizeLabel.Location = New System.Drawing.Point(328, 4)
        Me.lblSizeLabel.Name = "lblSizeLabel"
        Me.lblSizeLabel.Size = New System.Drawing.Size(40, 20)
        Me.lblSizeLabel.TabIndex = 2
        Me.lblSizeLabel.Text = "Size:"
        Me.lblSizeLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblNameLabel
        '
        Me.lblNameLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblNameLabel.Name = "lblNameLabel"
        Me.lblNameLabel.Size = New System.Drawing.Size(40, 20)
        Me.lblNameLabel.TabIndex = 0
        Me.lblNameLabel.Text = "Name:"
        Me.lblNameLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdAdd
        '
        Me.cmdAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAdd.Location = New System.Drawing.Point(290, 4)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(65, 25)
        Me.cmdAdd.TabIndex = 3
        Me.cmdAdd.Text = "Add"
        '
        'cmdDelete
        '
        Me.cmdDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdDelete.Location = New System.Drawing.Point(436, 4)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(65, 25)
        Me.cmdDelete.TabIndex = 5
        Me.cmdDelete.Text = "Delete"
        '
        'cmdEdit
        '
        Me.cmdEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdEdit.Location = New System.Drawing.Point(363, 4)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(65, 25)
        Me.cmdEdit.TabIndex = 4
        Me.cmdEdit.Text = "Edit"
        '
        'cmdImport
        '
        Me.cmdImport.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdImport.Location = New System.Drawing.Point(144, 4)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(65, 25)
        Me.cmdImport.TabIndex = 1
        Me.cmdImport.Text = "Import"
        '
        'cmdExport
        '
        Me.cmdExport.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdExport.Location = New System.Drawing.Point(217, 4)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(65, 25)
        Me.cmdExport.TabIndex = 2
        Me.cmdExport.Text = "Export"
        '
        'frmPairingRRDistributionMgmt
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(784, 350)
        Me.Controls.Add(Me.pnlDistribution)
        Me.Controls.Add(Me.splItem)
        Me.Controls.Add(Me.grdItems)
        Me.MinimumSize = New System.Drawing.Size(636, 384)
        Me.Name = "frmPairingRRDistributionMgmt"
        Me.Text = "Round Robin / League Play Distribution Management"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grdItems, 0)
        Me.Controls.SetChildIndex(Me.splItem, 0)
        Me.Controls.SetChildIndex(Me.pnlDistribution, 0)
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.grdItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDistribution.ResumeLayout(False)
        Me.pnlDistributionTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grdItems As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents splItem As System.Windows.Forms.Splitter
    Friend WithEvents lblSizeLabel As System.Windows.Forms.Label
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents pnlDistribution As System.Windows.Forms.Panel
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents pnlDistributionTop As System.Windows.Forms.Panel
    Friend WithEvents lblNameLabel As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Public WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents lblName As System.Windows.Forms.Label
    Public WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents rrdSetup As GARMEREX.TPP.UI.ctlRRDistribution
    Public WithEvents cmdImport As System.Windows.Forms.Button
End Class
