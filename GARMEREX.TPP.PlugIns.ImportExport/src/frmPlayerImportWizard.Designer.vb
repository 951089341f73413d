Partial Class frmPlayerImportWizard
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grpName As System.Windows.Forms.GroupBox
    Friend WithEvents grpFields As System.Windows.Forms.GroupBox
    Protected WithEvents cmdDataPath As System.Windows.Forms.Button
    Protected WithEvents txtFile As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Protected WithEvents cboFormat As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Protected WithEvents lblFormat As System.Windows.Forms.Label
    Protected WithEvents lblFile As System.Windows.Forms.Label
    Friend WithEvents grdPreview As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Public WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents grdFields As C1.Win.C1FlexGrid.C1FlexGrid
    Friend WithEvents lblTypeSubDescription As System.Windows.Forms.Label
    Friend WithEvents lblTypeDescription As System.Windows.Forms.Label
    Friend WithEvents lblColumnLabel As System.Windows.Forms.Label
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents lblColumn As System.Windows.Forms.Label
    Friend WithEvents cboField As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Protected WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As GARMEREX.Infrastructure.Controls.GARMEREXTextbox
    Friend WithEvents grpFixed As System.Windows.Forms.GroupBox
    Friend WithEvents lblFixedSubDescription As System.Windows.Forms.Label
    Friend WithEvents lblFixedDescription As System.Windows.Forms.Label
    Friend WithEvents flsFixed As GARMEREX.Infrastructure.Controls.Grid.GARMEREXFixedLengthSelector


#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpName = New System.Windows.Forms.GroupBox
        Me.txtName = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblName = New System.Windows.Forms.Label
        Me.grdPreview = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.cmdDataPath = New System.Windows.Forms.Button
        Me.txtFile = New GARMEREX.Infrastructure.Controls.GARMEREXTextbox
        Me.lblFile = New System.Windows.Forms.Label
        Me.cboFormat = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblFormat = New System.Windows.Forms.Label
        Me.grpFields = New System.Windows.Forms.GroupBox
        Me.cboField = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblField = New System.Windows.Forms.Label
        Me.lblColumn = New System.Windows.Forms.Label
        Me.lblColumnLabel = New System.Windows.Forms.Label
        Me.grdFields = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.lblTypeSubDescription = New System.Windows.Forms.Label
        Me.lblTypeDescription = New System.Windows.Forms.Label
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.cmdBack = New System.Windows.Forms.Button
        Me.grpFixed = New System.Windows.Forms.GroupBox
        Me.flsFixed = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXFixedLengthSelector
        Me.lblFixedSubDescription = New System.Windows.Forms.Label
        Me.lblFixedDescription = New System.Windows.Forms.Label
        Me.pnlButtons.SuspendLayout()
        Me.grpName.SuspendLayout()
        CType(Me.grdPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFields.SuspendLayout()
        CType(Me.grdFields, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpFixed.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(241, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Next >>"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(314, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.cmdBack)
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 282)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(540, 36)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.pnlButtons.Controls.SetChildIndex(Me.cmdBack, 0)
        '
        'grpName
        '
        Me.grpName.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpName.Controls.Add(Me.txtName)
        Me.grpName.Controls.Add(Me.lblName)
        Me.grpName.Controls.Add(Me.grdPreview)
        Me.grpName.Controls.Add(Me.cmdDataPath)
        Me.grpName.Controls.Add(Me.txtFile)
        Me.grpName.Controls.Add(Me.lblFile)
        Me.grpName.Controls.Add(Me.cboFormat)
        Me.grpName.Controls.Add(Me.lblFormat)
        Me.grpName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpName.Location = New System.Drawing.Point(4, 4)
        Me.grpName.Name = "grpName"
        Me.grpName.Size = New System.Drawing.Size(536, 276)
        Me.grpName.TabIndex = 0
        Me.grpName.TabStop = False
        Me.grpName.Text = "Select the File and File Format Type"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(44, 16)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(284, 20)
        Me.txtName.TabIndex = 1
        Me.txtName.Text = ""
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(4, 16)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(40, 20)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "Name:"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grdPreview
        '
        Me.grdPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdPreview.BackColor = System.Drawing.SystemColors.Window
        Me.grdPreview.ColumnInfo = "2,1,0,0,0,85,Columns:"
        Me.grdPreview.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPreview.Location = New System.Drawing.Point(4, 72)
        Me.grdPreview.Name = "grdPreview"
        Me.grdPreview.Rows.Fixed = 0
        Me.grdPreview.Size = New System.Drawing.Size(528, 200)
        Me.grdPreview.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Courier New, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fix" & _
                "ed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:H" & _
                "ighlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyAr" & _
                "ea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeC" & _
                "olor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlD" & _
                "arkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:Con" & _
                "trolDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor" & _
                ":ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdPreview.TabIndex = 8
        '
        'cmdDataPath
        '
        Me.cmdDataPath.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDataPath.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdDataPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDataPath.Location = New System.Drawing.Point(508, 40)
        Me.cmdDataPath.Name = "cmdDataPath"
        Me.cmdDataPath.Size = New System.Drawing.Size(24, 20)
        Me.cmdDataPath.TabIndex = 6
        Me.cmdDataPath.Text = "..."
        '
        'txtFile
        '
        Me.txtFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFile.Location = New System.Drawing.Point(44, 40)
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ReadOnly = True
        Me.txtFile.Size = New System.Drawing.Size(464, 20)
        Me.txtFile.TabIndex = 5
        Me.txtFile.Text = ""
        '
        'lblFile
        '
        Me.lblFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile.Location = New System.Drawing.Point(4, 40)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.Size = New System.Drawing.Size(40, 20)
        Me.lblFile.TabIndex = 4
        Me.lblFile.Text = "File:"
        Me.lblFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboFormat
        '
        Me.cboFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboFormat.AutoComplete = False
        Me.cboFormat.DisplayMember = "Text"
        Me.cboFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormat.DropdownWidthAuto = True
        Me.cboFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFormat.Location = New System.Drawing.Point(384, 16)
        Me.cboFormat.Name = "cboFormat"
        Me.cboFormat.Size = New System.Drawing.Size(148, 21)
        Me.cboFormat.TabIndex = 3
        Me.cboFormat.Value = Nothing
        Me.cboFormat.ValueMember = "Key"
        '
        'lblFormat
        '
        Me.lblFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormat.Location = New System.Drawing.Point(332, 16)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(52, 20)
        Me.lblFormat.TabIndex = 2
        Me.lblFormat.Text = "Format:"
        Me.lblFormat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpFields
        '
        Me.grpFields.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFields.Controls.Add(Me.cboField)
        Me.grpFields.Controls.Add(Me.lblField)
        Me.grpFields.Controls.Add(Me.lblColumn)
        Me.grpFields.Controls.Add(Me.lblColumnLabel)
        Me.grpFields.Controls.Add(Me.grdFields)
        Me.grpFields.Controls.Add(Me.lblTypeSubDescription)
        Me.grpFields.Controls.Add(Me.lblTypeDescription)
        Me.grpFields.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFields.Location = New System.Drawing.Point(4, 4)
        Me.grpFields.Name = "grpFields"
        Me.grpFields.Size = New System.Drawing.Size(536, 276)
        Me.grpFields.TabIndex = 2
        Me.grpFields.TabStop = False
        Me.grpFields.Text = "Define the Field Types"
        '
        'cboField
        '
        Me.cboField.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboField.AutoComplete = False
        Me.cboField.DisplayMember = "Text"
        Me.cboField.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboField.DropdownWidthAuto = True
        Me.cboField.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboField.Location = New System.Drawing.Point(228, 50)
        Me.cboField.Name = "cboField"
        Me.cboField.Size = New System.Drawing.Size(304, 21)
        Me.cboField.TabIndex = 6
        Me.cboField.Value = Nothing
        Me.cboField.ValueMember = "Key"
        '
        'lblField
        '
        Me.lblField.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblField.Location = New System.Drawing.Point(136, 50)
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(92, 20)
        Me.lblField.TabIndex = 5
        Me.lblField.Text = "Field Type:"
        Me.lblField.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblColumn
        '
        Me.lblColumn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColumn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumn.Location = New System.Drawing.Point(100, 50)
        Me.lblColumn.Name = "lblColumn"
        Me.lblColumn.Size = New System.Drawing.Size(32, 20)
        Me.lblColumn.TabIndex = 4
        '
        'lblColumnLabel
        '
        Me.lblColumnLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColumnLabel.Location = New System.Drawing.Point(4, 50)
        Me.lblColumnLabel.Name = "lblColumnLabel"
        Me.lblColumnLabel.Size = New System.Drawing.Size(96, 20)
        Me.lblColumnLabel.TabIndex = 3
        Me.lblColumnLabel.Text = "Column Number:"
        Me.lblColumnLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grdFields
        '
        Me.grdFields.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdFields.BackColor = System.Drawing.SystemColors.Window
        Me.grdFields.ColumnInfo = "2,1,0,0,0,85,Columns:"
        Me.grdFields.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdFields.Location = New System.Drawing.Point(4, 72)
        Me.grdFields.Name = "grdFields"
        Me.grdFields.Rows.Fixed = 0
        Me.grdFields.Size = New System.Drawing.Size(528, 200)
        Me.grdFields.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Courier New, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fix" & _
                "ed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:H" & _
                "ighlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Se" & _
                "arch{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyAr" & _
                "ea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeC" & _
                "olor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlD" & _
                "arkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:Con" & _
                "trolDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor" & _
                ":ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "")
        Me.grdFields.TabIndex = 2
        '
        'lblTypeSubDescription
        '
        Me.lblTypeSubDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTypeSubDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTypeSubDescription.Location = New System.Drawing.Point(3, 32)
        Me.lblTypeSubDescription.Name = "lblTypeSubDescription"
        Me.lblTypeSubDescription.Size = New System.Drawing.Size(530, 16)
        Me.lblTypeSubDescription.TabIndex = 1
        Me.lblTypeSubDescription.Text = "Please select ""(Skip)"" from the list if you wish to not import the data in the f" & _
            "ield selected."
        Me.lblTypeSubDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTypeDescription
        '
        Me.lblTypeDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTypeDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTypeDescription.Location = New System.Drawing.Point(3, 16)
        Me.lblTypeDescription.Name = "lblTypeDescription"
        Me.lblTypeDescription.Size = New System.Drawing.Size(530, 16)
        Me.lblTypeDescription.TabIndex = 0
        Me.lblTypeDescription.Text = "This screen allows you to select each column and set it's data field."
        Me.lblTypeDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdBack
        '
        Me.cmdBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdBack.Location = New System.Drawing.Point(168, 4)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(65, 25)
        Me.cmdBack.TabIndex = 0
        Me.cmdBack.Text = "<< Back"
        '
        'grpFixed
        '
        Me.grpFixed.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFixed.Controls.Add(Me.flsFixed)
        Me.grpFixed.Controls.Add(Me.lblFixedSubDescription)
        Me.grpFixed.Controls.Add(Me.lblFixedDescription)
        Me.grpFixed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpFixed.Location = New System.Drawing.Point(4, 4)
        Me.grpFixed.Name = "grpFixed"
        Me.grpFixed.Size = New System.Drawing.Size(536, 276)
        Me.grpFixed.TabIndex = 1002
        Me.grpFixed.TabStop = False
        Me.grpFixed.Text = "Define the Field Widths (Column Breaks)"
        '
        'flsFixed
        '
        Me.flsFixed.ColumnBreaks = Nothing
        Me.flsFixed.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.flsFixed.Location = New System.Drawing.Point(4, 72)
        Me.flsFixed.Name = "flsFixed"
        Me.flsFixed.Size = New System.Drawing.Size(528, 200)
        Me.flsFixed.TabIndex = 2
        '
        'lblFixedSubDescription
        '
        Me.lblFixedSubDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFixedSubDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFixedSubDescription.Location = New System.Drawing.Point(3, 32)
        Me.lblFixedSubDescription.Name = "lblFixedSubDescription"
        Me.lblFixedSubDescription.Size = New System.Drawing.Size(530, 16)
        Me.lblFixedSubDescription.TabIndex = 1
        Me.lblFixedSubDescription.Text = "Please click at the location you wish to place a column break, or click on a col" & _
            "umn break to remove it."
        Me.lblFixedSubDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFixedDescription
        '
        Me.lblFixedDescription.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblFixedDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFixedDescription.Location = New System.Drawing.Point(3, 16)
        Me.lblFixedDescription.Name = "lblFixedDescription"
        Me.lblFixedDescription.Size = New System.Drawing.Size(530, 16)
        Me.lblFixedDescription.TabIndex = 0
        Me.lblFixedDescription.Text = "This screen allows you to select the field widths (column breaks)."
        Me.lblFixedDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmPlayerImportWizard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(540, 318)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpFields)
        Me.Controls.Add(Me.grpName)
        Me.Controls.Add(Me.grpFixed)
        Me.Name = "frmPlayerImportWizard"
        Me.Text = "Player Import Wizard"
        Me.Controls.SetChildIndex(Me.grpFixed, 0)
        Me.Controls.SetChildIndex(Me.grpName, 0)
        Me.Controls.SetChildIndex(Me.grpFields, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpName.ResumeLayout(False)
        CType(Me.grdPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFields.ResumeLayout(False)
        CType(Me.grdFields, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpFixed.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
