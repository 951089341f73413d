Partial Friend Class frmImportTpp2002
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
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents grpStep1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpStep2 As System.Windows.Forms.GroupBox
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblStep1 As System.Windows.Forms.Label
    Friend WithEvents lstCourses As GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpStep1 = New System.Windows.Forms.GroupBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.grpStep2 = New System.Windows.Forms.GroupBox()
        Me.lstCourses = New GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelection()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.lblStep1 = New System.Windows.Forms.Label()
        Me.grpStep1.SuspendLayout()
        Me.grpStep2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlButtons
        '
        Me.pnlButtons.DockPadding.Top = 4
        Me.pnlButtons.Location = New System.Drawing.Point(0, 340)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(592, 36)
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
        'grpStep1
        '
        Me.grpStep1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpStep1.Controls.Add(Me.btnBrowse)
        Me.grpStep1.Controls.Add(Me.txtFileName)
        Me.grpStep1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStep1.Location = New System.Drawing.Point(8, 38)
        Me.grpStep1.Name = "grpStep1"
        Me.grpStep1.Size = New System.Drawing.Size(578, 54)
        Me.grpStep1.TabIndex = 15
        Me.grpStep1.TabStop = False
        Me.grpStep1.Text = "Select Database"
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = (System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right)
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBrowse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.Location = New System.Drawing.Point(550, 22)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(22, 20)
        Me.btnBrowse.TabIndex = 14
        Me.btnBrowse.Text = "..."
        '
        'txtFileName
        '
        Me.txtFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFileName.BackColor = System.Drawing.SystemColors.Control
        Me.txtFileName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFileName.Location = New System.Drawing.Point(10, 22)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.ReadOnly = True
        Me.txtFileName.Size = New System.Drawing.Size(538, 20)
        Me.txtFileName.TabIndex = 13
        Me.txtFileName.Text = ""
        '
        'grpStep2
        '
        Me.grpStep2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpStep2.Controls.Add(Me.lstCourses)
        Me.grpStep2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpStep2.Location = New System.Drawing.Point(8, 100)
        Me.grpStep2.Name = "grpStep2"
        Me.grpStep2.Size = New System.Drawing.Size(578, 236)
        Me.grpStep2.TabIndex = 17
        Me.grpStep2.TabStop = False
        Me.grpStep2.Text = "Select Courses"
        '
        'lstCourses
        '
        Me.lstCourses.AllowSorting = GARMEREX.Infrastructure.Controls.Grid.GARMEREXSelectionAllowSort.SingleColumn
        Me.lstCourses.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstCourses.AutoResize = False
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
        Me.lstCourses.Size = New System.Drawing.Size(562, 208)
        Me.lstCourses.TabIndex = 18
        '
        'dlgOpen
        '
        Me.dlgOpen.Filter = "Access Database (*.mdb)|*.mdb"
        '
        'lblStep1
        '
        Me.lblStep1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStep1.Location = New System.Drawing.Point(8, 4)
        Me.lblStep1.Name = "lblStep1"
        Me.lblStep1.Size = New System.Drawing.Size(578, 26)
        Me.lblStep1.TabIndex = 1002
        Me.lblStep1.Text = "This utility will import your existing courses into the new Tournament Pairing Pro" & _
        "gram Format. Follow the steps below and then click OK."
        '
        'frmImportTpp2002
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(592, 376)
        Me.Controls.Add(Me.lblStep1)
        Me.Controls.Add(Me.grpStep2)
        Me.Controls.Add(Me.grpStep1)
        Me.MinimizeBox = False
        Me.Name = "frmImportTpp2002"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import Courses from TPP 2002"
        Me.Controls.SetChildIndex(Me.grpStep1, 0)
        Me.Controls.SetChildIndex(Me.grpStep2, 0)
        Me.Controls.SetChildIndex(Me.lblStep1, 0)
        Me.Controls.SetChildIndex(Me.pnlButtons, 0)
        Me.grpStep1.ResumeLayout(False)
        Me.grpStep2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
