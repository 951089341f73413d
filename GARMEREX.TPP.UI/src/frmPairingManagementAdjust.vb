Option Explicit On
Option Strict On

Partial Public Class frmPairingManagementAdjust

    Public Sub New()
        InitializeComponent()
        ' Both boxes start at "0", so this leaves OK disabled until an interval is entered.
        SetupForm()
    End Sub

    ''' <summary>
    ''' Gets the number of minutes that should be added or subtracted from the pairing time.
    ''' </summary>
    ''' <value>Minutes to adjust by (Positive value will add minutes, negative value will subtract).</value>
    ''' <remarks></remarks>
    Public ReadOnly Property MinutesEntered() As Integer
        Get
            Dim dHours As Double
            Dim dMinutes As Double
            Dim iAdd As Integer
            Dim iMinutes As Integer

            iAdd = Convert.ToInt32(ogAdd.Value)
            ' A failed parse leaves the value at zero, so a blank box counts as 0.
            Double.TryParse(Me.txtHours.Text, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, dHours)
            Double.TryParse(Me.txtMinutes.Text, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.CurrentCulture, dMinutes)
            ' Minutes are not capped at 59, so 0 hours and 90 minutes gives the same 90 as 1 hour
            ' and 30 minutes.
            iMinutes = Convert.ToInt32((dHours * 60) + dMinutes)

            ' The option group's value is "1" for Add or "-1" for Subtract, so Subtract with 1:15
            ' returns -75.
            MinutesEntered = iMinutes * iAdd
        End Get
    End Property

    Private Enum AddValues
        Add = 1
        Subtract = -1
    End Enum

    ''' <summary>
    ''' Enable the OK button if the minutes entered are not zero.
    ''' </summary>
    Private Sub EnableOK()
        Dim iMinutes As Integer

        iMinutes = Me.MinutesEntered
        ' The Add/Subtract choice only flips the sign and cannot make the total zero, so only the
        ' text boxes need to refresh this.
        cmdOK.Enabled = (iMinutes <> 0)
    End Sub

    ''' <summary>
    ''' Initialize the form.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetupForm()
        EnableOK()
    End Sub

    ''' <summary>
    ''' Set the DialogResul = DialogResult.OK for Button cmdOK.
    ''' </summary>
    ''' <param name="sender">Object that invoked this procedure.</param>
    ''' <param name="e">Arguments being passed to the procedure.</param>
    ''' <remarks></remarks>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Enabled the OK button when the quantity of hours changes.
    ''' </summary>
    ''' <param name="sender">Object that invoked this procedure.</param>
    ''' <param name="e">Arguments being passed to the procedure.</param>
    ''' <remarks></remarks>
    Private Sub txtHours_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHours.TextChanged
        EnableOK()
    End Sub

    ''' <summary>
    ''' Enabled the OK button when the quantity of minutes changes.
    ''' </summary>
    ''' <param name="sender">Object that invoked this procedure.</param>
    ''' <param name="e">Arguments being passed to the procedure.</param>
    ''' <remarks></remarks>
    Private Sub txtMinutes_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinutes.TextChanged
        EnableOK()
    End Sub


End Class
