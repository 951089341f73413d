' Dialog that collects an association number and a club number, pads each with leading zeros when
' its box loses focus, and exposes them joined as ClubNumber. OK stays disabled until both boxes
' hold text.
Imports GARMEREX.Infrastructure.Controls
Public Class frmClubNumber
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Runs after InitializeComponent because EnableOK reads the text boxes and button created
        ' there.
        SetupForm()
        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

#Region " Constructor Methods "
    Private Sub SetupForm()
        Me.EnableOK()
    End Sub
#End Region
#Region " Private Methods "
    Private Sub EnableOK()
        ' Checks only that both boxes are non-empty, not that the text is numeric.
        Me.cmdOK.Enabled = (Me.txtAssociation1.Text IsNot Nothing AndAlso Me.txtAssociation1.Text.Length > 0) AndAlso (Me.txtClub1.Text IsNot Nothing AndAlso Me.txtClub1.Text.Length > 0)
    End Sub
#End Region
#Region " Public Methods "
    Public ReadOnly Property ClubNumber() As String
        Get
            ' Association "5" and club "42" give "05" and "042", so ClubNumber is "05042"; a club
            ' of 1234 keeps all four digits, giving "051234".
            Return String.Format("{0:00}{1:#000}", Convert.ToInt32(Me.txtAssociation1.Text), Convert.ToInt32(Me.txtClub1.Text))
        End Get
    End Property
#End Region
#Region " Private Event Procedures "
    Private Sub Association_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAssociation1.Leave
        With DirectCast(sender, GARMEREXTextbox)
            If Not .Text Is Nothing AndAlso .Text.Length > 0 Then
                ' Format "00" turns "7" into "07"; non-numeric text makes Convert.ToInt32 throw.
                .Text = Convert.ToInt32(.Text).ToString("00")
            End If
        End With
    End Sub
    Private Sub Club_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtClub1.Leave
        With DirectCast(sender, GARMEREXTextbox)
            If Not .Text Is Nothing AndAlso .Text.Length > 0 Then
                ' Format "#000" pads to at least three digits, so "5" becomes "005", matching the
                ' ClubNumber layout.
                .Text = Convert.ToInt32(.Text).ToString("#000")
            End If
        End With
    End Sub
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Re-evaluates OK on every text change in either box.
    ''' </summary>
    Private Sub All_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtClub1.TextChanged, txtAssociation1.TextChanged
        Me.EnableOK()
    End Sub

#End Region

End Class
