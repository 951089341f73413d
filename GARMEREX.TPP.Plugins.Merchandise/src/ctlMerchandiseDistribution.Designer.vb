Partial Class ctlMerchandiseDistribution
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    Friend WithEvents grdPlace As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents cboType As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents txtCut As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblCut As System.Windows.Forms.Label
    Friend WithEvents txtPlaces As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblPlaces As System.Windows.Forms.Label
    Friend WithEvents txtName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents chkAward As System.Windows.Forms.CheckBox
    Friend WithEvents lblRound As System.Windows.Forms.Label
    Friend WithEvents txtRound As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents txtDecimal As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
    Friend WithEvents lblDecimal As System.Windows.Forms.Label
    Friend WithEvents chkUseCutValue As System.Windows.Forms.CheckBox
    Friend WithEvents chkUseRoundValue As System.Windows.Forms.CheckBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grdPlace = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cboType = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblType = New System.Windows.Forms.Label
        Me.txtCut = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblCut = New System.Windows.Forms.Label
        Me.txtPlaces = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblPlaces = New System.Windows.Forms.Label
        Me.txtName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblName = New System.Windows.Forms.Label
        Me.chkAward = New System.Windows.Forms.CheckBox
        Me.txtRound = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblRound = New System.Windows.Forms.Label
        Me.txtDecimal = New GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric
        Me.lblDecimal = New System.Windows.Forms.Label
        Me.chkUseCutValue = New System.Windows.Forms.CheckBox
        Me.chkUseRoundValue = New System.Windows.Forms.CheckBox
        CType(Me.grdPlace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdPlace
        '
        Me.grdPlace.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)
        Me.grdPlace.BackColor = System.Drawing.SystemColors.Window
        Me.grdPlace.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdPlace.Location = New System.Drawing.Point(0, 116)
        Me.grdPlace.Name = "grdPlace"
        Me.grdPlace.Size = New System.Drawing.Size(332, 256)
        Me.grdPlace.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & vbTab & _
            "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
            "Search{BackColor:Highlight;ForeColor:HighlightText;}" & vbTab & _
            "Frozen{BackColor:Beige;}" & vbTab & _
            "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & vbTab & _
            "GrandTotal{BackColor:Black;ForeColor:White;}" & vbTab & _
            "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab & _
            "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & vbTab)
        Me.grdPlace.TabIndex = 15
        '
        'cboType
        '
        Me.cboType.AutoComplete = False
        Me.cboType.DisplayMember = "Text"
        Me.cboType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboType.DropdownWidthAuto = True
        Me.cboType.Location = New System.Drawing.Point(60, 24)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(100, 21)
        Me.cboType.TabIndex = 3
        Me.cboType.Value = Nothing
        Me.cboType.ValueMember = "Key"
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(0, 24)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(60, 20)
        Me.lblType.TabIndex = 2
        Me.lblType.Text = "Type:"
        Me.lblType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtCut
        '
        Me.txtCut.AllowDecimal = True
        Me.txtCut.AllowNegative = False
        Me.txtCut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCut.Format = Nothing
        Me.txtCut.Location = New System.Drawing.Point(268, 48)
        Me.txtCut.MaxLength = 15
        Me.txtCut.Name = "txtCut"
        Me.txtCut.Size = New System.Drawing.Size(64, 20)
        Me.txtCut.TabIndex = 8
        Me.txtCut.Text = ""
        '
        'lblCut
        '
        Me.lblCut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCut.Location = New System.Drawing.Point(160, 48)
        Me.lblCut.Name = "lblCut"
        Me.lblCut.Size = New System.Drawing.Size(108, 20)
        Me.lblCut.TabIndex = 7
        Me.lblCut.Text = "Completed (Points):"
        Me.lblCut.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtPlaces
        '
        Me.txtPlaces.AllowDecimal = False
        Me.txtPlaces.AllowNegative = False
        Me.txtPlaces.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPlaces.Format = Nothing
        Me.txtPlaces.Location = New System.Drawing.Point(268, 24)
        Me.txtPlaces.MaxLength = 3
        Me.txtPlaces.Name = "txtPlaces"
        Me.txtPlaces.Size = New System.Drawing.Size(64, 20)
        Me.txtPlaces.TabIndex = 5
        Me.txtPlaces.Text = ""
        '
        'lblPlaces
        '
        Me.lblPlaces.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPlaces.Location = New System.Drawing.Point(156, 24)
        Me.lblPlaces.Name = "lblPlaces"
        Me.lblPlaces.Size = New System.Drawing.Size(112, 20)
        Me.lblPlaces.TabIndex = 4
        Me.lblPlaces.Text = "# Places:"
        Me.lblPlaces.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(60, 0)
        Me.txtName.MaxLength = 50
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(272, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Text = ""
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(0, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(60, 20)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkAward
        '
        Me.chkAward.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAward.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkAward.Location = New System.Drawing.Point(4, 96)
        Me.chkAward.Name = "chkAward"
        Me.chkAward.Size = New System.Drawing.Size(156, 20)
        Me.chkAward.TabIndex = 12
        Me.chkAward.Text = "Award Full Value to Ties:"
        Me.chkAward.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtRound
        '
        Me.txtRound.AllowDecimal = True
        Me.txtRound.AllowNegative = False
        Me.txtRound.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRound.Format = Nothing
        Me.txtRound.Location = New System.Drawing.Point(268, 72)
        Me.txtRound.MaxLength = 15
        Me.txtRound.Name = "txtRound"
        Me.txtRound.Size = New System.Drawing.Size(64, 20)
        Me.txtRound.TabIndex = 11
        Me.txtRound.Text = ""
        '
        'lblRound
        '
        Me.lblRound.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRound.Location = New System.Drawing.Point(160, 72)
        Me.lblRound.Name = "lblRound"
        Me.lblRound.Size = New System.Drawing.Size(108, 20)
        Me.lblRound.TabIndex = 10
        Me.lblRound.Text = "Low Round (Points):"
        Me.lblRound.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDecimal
        '
        Me.txtDecimal.AllowDecimal = True
        Me.txtDecimal.AllowNegative = False
        Me.txtDecimal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDecimal.Format = Nothing
        Me.txtDecimal.Location = New System.Drawing.Point(268, 96)
        Me.txtDecimal.MaxLength = 15
        Me.txtDecimal.Name = "txtDecimal"
        Me.txtDecimal.Size = New System.Drawing.Size(64, 20)
        Me.txtDecimal.TabIndex = 14
        Me.txtDecimal.Text = ""
        '
        'lblDecimal
        '
        Me.lblDecimal.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDecimal.Location = New System.Drawing.Point(160, 96)
        Me.lblDecimal.Name = "lblDecimal"
        Me.lblDecimal.Size = New System.Drawing.Size(108, 20)
        Me.lblDecimal.TabIndex = 13
        Me.lblDecimal.Text = "Decimal Places:"
        Me.lblDecimal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkUseCutValue
        '
        Me.chkUseCutValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUseCutValue.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkUseCutValue.Location = New System.Drawing.Point(4, 48)
        Me.chkUseCutValue.Name = "chkUseCutValue"
        Me.chkUseCutValue.Size = New System.Drawing.Size(156, 20)
        Me.chkUseCutValue.TabIndex = 6
        Me.chkUseCutValue.Text = "Award Completed to All:"
        Me.chkUseCutValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'chkUseRoundValue
        '
        Me.chkUseRoundValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUseRoundValue.CheckAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkUseRoundValue.Location = New System.Drawing.Point(4, 72)
        Me.chkUseRoundValue.Name = "chkUseRoundValue"
        Me.chkUseRoundValue.Size = New System.Drawing.Size(156, 20)
        Me.chkUseRoundValue.TabIndex = 9
        Me.chkUseRoundValue.Text = "Award Low Round Bonus:"
        Me.chkUseRoundValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ctlMerchandiseDistribution
        '
        Me.Controls.Add(Me.chkUseRoundValue)
        Me.Controls.Add(Me.chkUseCutValue)
        Me.Controls.Add(Me.txtDecimal)
        Me.Controls.Add(Me.lblDecimal)
        Me.Controls.Add(Me.txtRound)
        Me.Controls.Add(Me.lblRound)
        Me.Controls.Add(Me.chkAward)
        Me.Controls.Add(Me.grdPlace)
        Me.Controls.Add(Me.cboType)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.txtCut)
        Me.Controls.Add(Me.lblCut)
        Me.Controls.Add(Me.txtPlaces)
        Me.Controls.Add(Me.lblPlaces)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.Name = "ctlMerchandiseDistribution"
        Me.Size = New System.Drawing.Size(332, 372)
        CType(Me.grdPlace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
