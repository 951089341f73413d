Partial Class frmImportAreaCourseRatingsOrHandicap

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

    Friend WithEvents grpCourses As System.Windows.Forms.GroupBox
    Friend WithEvents lstCourses As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.grpCourses = New System.Windows.Forms.GroupBox()
        Me.lstCourses = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection()
        Me.grpCourses.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 342)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(592, 34)
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(304, 4)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(231, 4)
        Me.cmdOK.Name = "cmdOK"
        '
        'grpCourses
        '
        Me.grpCourses.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpCourses.Controls.Add(Me.lstCourses)
        Me.grpCourses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCourses.Location = New System.Drawing.Point(7, 4)
        Me.grpCourses.Name = "grpCourses"
        Me.grpCourses.Size = New System.Drawing.Size(578, 334)
        Me.grpCourses.TabIndex = 1002
        Me.grpCourses.TabStop = False
        Me.grpCourses.Text = "Select Courses"
        '
        'lstCourses
        '
        Me.lstCourses.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.SingleColumn
        Me.lstCourses.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstCourses.AutoResize = True
        Me.lstCourses.ButtonStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lstCourses.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCourses.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCourses.KeyActionEnter = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionKeyActionEnter.MoveToSelected
        Me.lstCourses.Location = New System.Drawing.Point(10, 22)
        Me.lstCourses.Name = "lstCourses"
        Me.lstCourses.Redraw = True
        Me.lstCourses.SelectionLimit = 0
        Me.lstCourses.ShowMoveAllButtons = True
        Me.lstCourses.ShowMoveButtons = True
        Me.lstCourses.ShowUpDownButtons = False
        Me.lstCourses.Size = New System.Drawing.Size(562, 306)
        Me.lstCourses.TabIndex = 18
        '
        'frmImportAreaCourseRatingsOrHandicap
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 376)
        Me.Controls.Add(Me.grpCourses)
        Me.MinimizeBox = False
        Me.Name = "frmImportAreaCourseRatingsOrHandicap"
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.Controls.SetChildIndex(Me.grpCourses, 0)
        Me.grpCourses.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
