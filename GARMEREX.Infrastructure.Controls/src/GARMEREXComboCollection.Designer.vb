Partial Class GARMEREXComboCollection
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
    Friend WithEvents GarmerexComboBox1 As GARMEREXComboBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GarmerexComboBox1 = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox
        Me.SuspendLayout()
        '
        'GarmerexComboBox1
        '
        Me.GarmerexComboBox1.AutoComplete = False
        Me.GarmerexComboBox1.DisplayMember = "Text"
        Me.GarmerexComboBox1.Location = New System.Drawing.Point(48, 48)
        Me.GarmerexComboBox1.Name = "GarmerexComboBox1"
        Me.GarmerexComboBox1.Size = New System.Drawing.Size(32, 21)
        Me.GarmerexComboBox1.TabIndex = 0
        Me.GarmerexComboBox1.Value = Nothing
        Me.GarmerexComboBox1.ValueMember = "Key"
        '
        'GARMEREXComboCollection
        '
        Me.Name = "GARMEREXComboCollection"
        Me.ResumeLayout(False)

    End Sub

End Class
