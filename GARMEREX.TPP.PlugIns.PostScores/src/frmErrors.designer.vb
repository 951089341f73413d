Partial Class frmErrors
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    ''' -------------------------------------------------------------------------
    ''' <summary>
    ''' Clean up the components used by the form.
    ''' </summary>
    ''' -------------------------------------------------------------------------
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' ========================================================================
        If disposing Then If (Not components Is Nothing) Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblRecordsLabel As System.Windows.Forms.Label
    Friend WithEvents lblRecords As System.Windows.Forms.Label
    Friend WithEvents lblSuccessful As System.Windows.Forms.Label
    Friend WithEvents lblSuccessfulLabel As System.Windows.Forms.Label
    Friend WithEvents lblPosted As System.Windows.Forms.Label
    Friend WithEvents lblPostedLabel As System.Windows.Forms.Label
    Friend WithEvents lblErrors As System.Windows.Forms.Label
    Friend WithEvents lblErrorsLabel As System.Windows.Forms.Label
    Friend WithEvents grpError As System.Windows.Forms.GroupBox
    Friend WithEvents grdErrors As C1.Win.C1FlexGrid.C1FlexGrid
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblRecordsLabel = New System.Windows.Forms.Label
        Me.lblRecords = New System.Windows.Forms.Label
        Me.lblSuccessful = New System.Windows.Forms.Label
        Me.lblSuccessfulLabel = New System.Windows.Forms.Label
        Me.lblPosted = New System.Windows.Forms.Label
        Me.lblPostedLabel = New System.Windows.Forms.Label
        Me.lblErrors = New System.Windows.Forms.Label
        Me.lblErrorsLabel = New System.Windows.Forms.Label
        Me.grpError = New System.Windows.Forms.GroupBox
        Me.grdErrors = New C1.Win.C1FlexGrid.C1FlexGrid
        Me.pnlButtons.SuspendLayout()
        Me.grpError.SuspendLayout()
        CType(Me.grdErrors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(382, 4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Text = "Close"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(309, 4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Text = "Print"
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 378)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(750, 36)
        '
        'lblRecordsLabel
        '
        Me.lblRecordsLabel.Location = New System.Drawing.Point(4, 4)
        Me.lblRecordsLabel.Name = "lblRecordsLabel"
        Me.lblRecordsLabel.Size = New System.Drawing.Size(100, 20)
        Me.lblRecordsLabel.TabIndex = 1002
        Me.lblRecordsLabel.Text = "Scores Processed:"
        Me.lblRecordsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRecords
        '
        Me.lblRecords.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblRecords.Location = New System.Drawing.Point(104, 4)
        Me.lblRecords.Name = "lblRecords"
        Me.lblRecords.Size = New System.Drawing.Size(44, 20)
        Me.lblRecords.TabIndex = 1003
        '
        'lblSuccessful
        '
        Me.lblSuccessful.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSuccessful.Location = New System.Drawing.Point(268, 4)
        Me.lblSuccessful.Name = "lblSuccessful"
        Me.lblSuccessful.Size = New System.Drawing.Size(44, 20)
        Me.lblSuccessful.TabIndex = 1005
        '
        'lblSuccessfulLabel
        '
        Me.lblSuccessfulLabel.Location = New System.Drawing.Point(152, 4)
        Me.lblSuccessfulLabel.Name = "lblSuccessfulLabel"
        Me.lblSuccessfulLabel.Size = New System.Drawing.Size(112, 20)
        Me.lblSuccessfulLabel.TabIndex = 1004
        Me.lblSuccessfulLabel.Text = "Posted Successfully:"
        Me.lblSuccessfulLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPosted
        '
        Me.lblPosted.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPosted.Location = New System.Drawing.Point(404, 4)
        Me.lblPosted.Name = "lblPosted"
        Me.lblPosted.Size = New System.Drawing.Size(44, 20)
        Me.lblPosted.TabIndex = 1007
        '
        'lblPostedLabel
        '
        Me.lblPostedLabel.Location = New System.Drawing.Point(316, 4)
        Me.lblPostedLabel.Name = "lblPostedLabel"
        Me.lblPostedLabel.Size = New System.Drawing.Size(88, 20)
        Me.lblPostedLabel.TabIndex = 1006
        Me.lblPostedLabel.Text = "Already Posted:"
        Me.lblPostedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblErrors
        '
        Me.lblErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblErrors.Location = New System.Drawing.Point(568, 4)
        Me.lblErrors.Name = "lblErrors"
        Me.lblErrors.Size = New System.Drawing.Size(44, 20)
        Me.lblErrors.TabIndex = 1009
        '
        'lblErrorsLabel
        '
        Me.lblErrorsLabel.Location = New System.Drawing.Point(452, 4)
        Me.lblErrorsLabel.Name = "lblErrorsLabel"
        Me.lblErrorsLabel.Size = New System.Drawing.Size(116, 20)
        Me.lblErrorsLabel.TabIndex = 1008
        Me.lblErrorsLabel.Text = "Scores with Errors:"
        Me.lblErrorsLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpError
        '
        Me.grpError.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpError.Controls.Add(Me.grdErrors)
        Me.grpError.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpError.Location = New System.Drawing.Point(4, 28)
        Me.grpError.Name = "grpError"
        Me.grpError.Size = New System.Drawing.Size(744, 350)
        Me.grpError.TabIndex = 0
        Me.grpError.TabStop = False
        Me.grpError.Text = "Scores Resulting in an Error While Posting"
        '
        'grdErrors
        '
        Me.grdErrors.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdErrors.BackColor = System.Drawing.SystemColors.Window
        Me.grdErrors.ColumnInfo = "10,1,0,0,0,85,Columns:"
        Me.grdErrors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdErrors.ForeColor = System.Drawing.SystemColors.WindowText
        Me.grdErrors.Location = New System.Drawing.Point(4, 16)
        Me.grdErrors.Name = "grdErrors"
        Me.grdErrors.Size = New System.Drawing.Size(736, 328)
        Me.grdErrors.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Microsoft Sans Serif, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackC" & _
                "olor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeC" & _
                "olor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{B" & _
                "ackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Gr" & _
                "andTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "S" & _
                "ubtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "S" & _
                "ubtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "S" & _
                "ubtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.grdErrors.TabIndex = 1011
        '
        'frmErrors
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(750, 414)
        Me.ControlBox = False
        Me.Controls.Add(Me.grpError)
        Me.Controls.Add(Me.lblErrors)
        Me.Controls.Add(Me.lblErrorsLabel)
        Me.Controls.Add(Me.lblPosted)
        Me.Controls.Add(Me.lblPostedLabel)
        Me.Controls.Add(Me.lblSuccessful)
        Me.Controls.Add(Me.lblSuccessfulLabel)
        Me.Controls.Add(Me.lblRecords)
        Me.Controls.Add(Me.lblRecordsLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmErrors"
        Me.Text = "Score Posting Confirmation"
        Me.Controls.SetChildIndex(Me.lblRecordsLabel, 0)
        Me.Controls.SetChildIndex(Me.lblRecords, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.lblSuccessfulLabel, 0)
        Me.Controls.SetChildIndex(Me.lblSuccessful, 0)
        Me.Controls.SetChildIndex(Me.lblPostedLabel, 0)
        Me.Controls.SetChildIndex(Me.lblPosted, 0)
        Me.Controls.SetChildIndex(Me.lblErrorsLabel, 0)
        Me.Controls.SetChildIndex(Me.lblErrors, 0)
        Me.Controls.SetChildIndex(Me.grpError, 0)
        Me.pnlButtons.ResumeLayout(False)
        Me.grpError.ResumeLayout(False)
        CType(Me.grdErrors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
