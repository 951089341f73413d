Partial Class frmSelectMasterPlayer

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

   Friend WithEvents grdPlayer As C1.Win.C1FlexGrid.C1FlexGrid
   Friend WithEvents lblFilter As System.Windows.Forms.Label
   Friend WithEvents cboFilter As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
   Friend WithEvents pnlFilter As System.Windows.Forms.Panel

   'NOTE: The following procedure is required by the Windows Form Designer
   'It can be modified using the Windows Form Designer.  
   'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Me.grdPlayer = New C1.Win.C1FlexGrid.C1FlexGrid
      Me.lblFilter = New System.Windows.Forms.Label
      Me.cboFilter = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
      Me.pnlFilter = New System.Windows.Forms.Panel
      CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.pnlFilter.SuspendLayout()
      Me.SuspendLayout()
      '
      'pnlButtons
      '
      Me.pnlButtons.DockPadding.Top = 4
      Me.pnlButtons.Location = New System.Drawing.Point(0, 370)
      Me.pnlButtons.Name = "pnlButtons"
      Me.pnlButtons.Size = New System.Drawing.Size(504, 36)
      '
      'cmdOK
      '
      Me.cmdOK.Location = New System.Drawing.Point(187, 4)
      Me.cmdOK.Name = "cmdOK"
      '
      'cmdCancel
      '
      Me.cmdCancel.Location = New System.Drawing.Point(260, 4)
      Me.cmdCancel.Name = "cmdCancel"
      '
      'grdPlayer
      '
      Me.grdPlayer.BackColor = System.Drawing.SystemColors.Window
      Me.grdPlayer.ColumnInfo = "10,1,0,0,0,75,Columns:"
      Me.grdPlayer.Dock = System.Windows.Forms.DockStyle.Fill
      Me.grdPlayer.Location = New System.Drawing.Point(0, 28)
      Me.grdPlayer.Name = "grdPlayer"
      Me.grdPlayer.Size = New System.Drawing.Size(504, 378)
      Me.grdPlayer.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bo" & _
      "th;}" & Chr(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Chr(9) & "Search" & _
      "{BackColor:Highlight;ForeColor:HighlightText;}" & Chr(9) & "Frozen{BackColor:Beige;}" & Chr(9) & "Em" & _
      "ptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Chr(9) & "GrandTot" & _
      "al{BackColor:Black;ForeColor:White;}" & Chr(9) & "Subtotal0{BackColor:ControlDarkDark;ForeCo" & _
      "lor:White;}" & Chr(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "Subto" & _
      "tal2{BackColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "Subtotal3{BackColor:ControlD" & _
      "arkDark;ForeColor:White;}" & Chr(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & _
      "" & Chr(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "")
      Me.grdPlayer.TabIndex = 1
      '
      'lblFilter
      '
      Me.lblFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.lblFilter.Location = New System.Drawing.Point(4, 4)
      Me.lblFilter.Name = "lblFilter"
      Me.lblFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.lblFilter.Size = New System.Drawing.Size(44, 20)
      Me.lblFilter.TabIndex = 4
      Me.lblFilter.Text = "Filter:"
      Me.lblFilter.TextAlign = System.Drawing.ContentAlignment.TopRight
      '
      'cboFilter
      '
      Me.cboFilter.AutoComplete = False
      Me.cboFilter.DisplayMember = "Text"
      Me.cboFilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
      Me.cboFilter.DropdownWidthAuto = True
      Me.cboFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.cboFilter.ItemHeight = 13
      Me.cboFilter.Location = New System.Drawing.Point(48, 4)
      Me.cboFilter.Name = "cboFilter"
      Me.cboFilter.Size = New System.Drawing.Size(216, 21)
      Me.cboFilter.TabIndex = 5
      Me.cboFilter.Value = Nothing
      Me.cboFilter.ValueMember = "Key"
      '
      'pnlFilter
      '
      Me.pnlFilter.Controls.Add(Me.lblFilter)
      Me.pnlFilter.Controls.Add(Me.cboFilter)
      Me.pnlFilter.Dock = System.Windows.Forms.DockStyle.Top
      Me.pnlFilter.Location = New System.Drawing.Point(0, 0)
      Me.pnlFilter.Name = "pnlFilter"
      Me.pnlFilter.Size = New System.Drawing.Size(504, 28)
      Me.pnlFilter.TabIndex = 0
      '
      'frmSelectMasterPlayer
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
      Me.ClientSize = New System.Drawing.Size(504, 406)
      Me.ControlBox = False
      Me.Controls.Add(Me.grdPlayer)
      Me.Controls.Add(Me.pnlFilter)
      Me.Name = "frmSelectMasterPlayer"
      Me.Text = "Select Player from Master Player List"
      CType(Me.grdPlayer, System.ComponentModel.ISupportInitialize).EndInit()
      Me.Controls.Add(Me.pnlButtons)
      Me.pnlFilter.ResumeLayout(False)
      Me.ResumeLayout(False)

   End Sub

End Class
