Partial Class frmScoringOptionsTeam
#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub 'Dispose

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents tsoScoring As GARMEREX.TPP.UI.TeamScoringOptions

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        tsoScoring = New GARMEREX.TPP.UI.TeamScoringOptions()
        SuspendLayout()
        '
        'tsoScoring
        '
        tsoScoring.Location = New System.Drawing.Point(4, 4)
        tsoScoring.Name = "tsoScoring"
        tsoScoring.Size = New System.Drawing.Size(496, 256)
        tsoScoring.TabIndex = 0
        '
        'frmReportSelectionScoringOptions
        '
        AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        ClientSize = New System.Drawing.Size(504, 298)
        ControlBox = False
        Controls.Add(tsoScoring)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Name = "frmReportSelectionScoringOptions"
        StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Text = "Scoring Options"
        ResumeLayout(False)

    End Sub
#End Region
End Class
