Partial Class ctlWave
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents grdWave As C1.Win.C1FlexGrid.C1FlexGrid

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grdWave = New C1.Win.C1FlexGrid.C1FlexGrid
        CType(Me.grdWave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdWave
        '
        Me.grdWave.BackColor = System.Drawing.SystemColors.Window
        Me.grdWave.ColumnInfo = "2,1,0,0,0,75,Columns:"
        Me.grdWave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdWave.Location = New System.Drawing.Point(0, 0)
        Me.grdWave.Name = "grdWave"
        Me.grdWave.Rows.Count = 9
        Me.grdWave.Size = New System.Drawing.Size(624, 150)
        Me.grdWave.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & _
        Chr(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Chr(9) & "Search{BackColor" & _
        ":Highlight;ForeColor:HighlightText;}" & Chr(9) & "Frozen{BackColor:Beige;}" & Chr(9) & "Emp" & _
        "tyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Chr(9) & "GrandTota" & _
        "l{BackColor:Black;ForeColor:White;}" & Chr(9) & "Subtotal0{BackColor:ControlDarkDark;For" & _
        "eColor:White;}" & Chr(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "S" & _
        "ubtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "Subtotal3{BackColor:Co" & _
        "ntrolDarkDark;ForeColor:White;}" & Chr(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColo" & _
        "r:White;}" & Chr(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Chr(9) & "")
        Me.grdWave.TabIndex = 36
        '
        'ctlWave
        '
        Me.Controls.Add(Me.grdWave)
        Me.Name = "ctlWave"
        Me.Size = New System.Drawing.Size(624, 150)
        CType(Me.grdWave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
