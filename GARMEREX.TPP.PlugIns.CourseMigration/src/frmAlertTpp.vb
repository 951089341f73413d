' Alert dialog that beeps when created, shows the given club name, and exposes through Apply
' whether its checkbox is ticked.
Imports GARMEREX.Infrastructure.Controls.Grid
Imports GARMEREX.Infrastructure.COM.CALSAVIAInterface
Imports GARMEREX.Infrastructure.Utilities
Public Class frmAlertTpp
    Inherits frmTemplateButtonsOnBottom

    Public Sub New(ClubName As String)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Beep()
        Me.lblClubName.Text = ClubName
    End Sub

    Friend ReadOnly Property Apply As Boolean
        Get
            Return Me.chkApply.Checked
        End Get
    End Property
End Class
