Partial Class frmPlayerAgeCalculation

#Region "Windows Form Designer generated code"

    'Dispose
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If 'If Not (components Is Nothing) Then
        End If 'If disposing Then
        MyBase.Dispose(disposing)
    End Sub 'Dispose

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblAgeMethod As System.Windows.Forms.Label
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents dteCalc As C1.Win.C1Input.C1DateEdit
    Friend WithEvents gsPlayers As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
    Friend WithEvents cboAgeMethod As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblAgeMethod = New System.Windows.Forms.Label
        Me.cboAgeMethod = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.lblDate = New System.Windows.Forms.Label
        Me.dteCalc = New C1.Win.C1Input.C1DateEdit
        Me.gsPlayers = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection
        CType(Me.dteCalc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Name = "cmdCancel"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 258)
        Me.pnlButtons.Name = "pnlButtons"
        '
        'cmdOK
        '
        Me.cmdOK.Name = "cmdOK"
        '
        'lblAgeMethod
        '
        Me.lblAgeMethod.Location = New System.Drawing.Point(4, 4)
        Me.lblAgeMethod.Name = "lblAgeMethod"
        Me.lblAgeMethod.Size = New System.Drawing.Size(52, 20)
        Me.lblAgeMethod.TabIndex = 0
        Me.lblAgeMethod.Text = "Method:"
        Me.lblAgeMethod.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboAgeMethod
        '
        Me.cboAgeMethod.AutoComplete = False
        Me.cboAgeMethod.DisplayMember = "Text"
        Me.cboAgeMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAgeMethod.DropdownWidthAuto = True
        Me.cboAgeMethod.Location = New System.Drawing.Point(56, 4)
        Me.cboAgeMethod.Name = "cboAgeMethod"
        Me.cboAgeMethod.Size = New System.Drawing.Size(172, 21)
        Me.cboAgeMethod.TabIndex = 1
        Me.cboAgeMethod.Value = Nothing
        Me.cboAgeMethod.ValueMember = "Key"
        '
        'lblDate
        '
        Me.lblDate.Location = New System.Drawing.Point(232, 4)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(96, 20)
        Me.lblDate.TabIndex = 2
        Me.lblDate.Text = "Calculation Date:"
        Me.lblDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dteCalc
        '
        Me.dteCalc.AllowDbNull = False
        Me.dteCalc.FormatType = C1.Win.C1Input.FormatTypeEnum.ShortDate
        Me.dteCalc.Location = New System.Drawing.Point(328, 4)
        Me.dteCalc.Name = "dteCalc"
        Me.dteCalc.Size = New System.Drawing.Size(132, 20)
        Me.dteCalc.TabIndex = 3
        Me.dteCalc.Tag = Nothing
        Me.dteCalc.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'gsPlayers
        '
        Me.gsPlayers.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.MultiColumn
        Me.gsPlayers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.gsPlayers.AutoResize = True
        Me.gsPlayers.ButtonStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gsPlayers.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gsPlayers.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.None
        Me.gsPlayers.Location = New System.Drawing.Point(4, 28)
        Me.gsPlayers.Name = "gsPlayers"
        Me.gsPlayers.Redraw = True
        Me.gsPlayers.SelectionLimit = 0
        Me.gsPlayers.ShowMoveAllButtons = True
        Me.gsPlayers.ShowMoveButtons = True
        Me.gsPlayers.ShowUpDownButtons = False
        Me.gsPlayers.Size = New System.Drawing.Size(668, 228)
        Me.gsPlayers.TabIndex = 4
        '
        'frmPlayerAgeCalculation
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(676, 294)
        Me.Controls.Add(Me.gsPlayers)
        Me.Controls.Add(Me.dteCalc)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.cboAgeMethod)
        Me.Controls.Add(Me.lblAgeMethod)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(684, 328)
        Me.Name = "frmPlayerAgeCalculation"
        Me.Text = "Calculate Player Ages"
        Me.Controls.SetChildIndex(Me.lblAgeMethod, 0)
        Me.Controls.SetChildIndex(Me.cboAgeMethod, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblDate, 0)
        Me.Controls.SetChildIndex(Me.dteCalc, 0)
        Me.Controls.SetChildIndex(Me.gsPlayers, 0)
        CType(Me.dteCalc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class 'frmPlayerAgeCalculation
