' Shows the saved global cart assignment preference in a combo of carts and, on OK, writes the
' chosen value back to that preference.
#Region " Imported Namespaces "
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities
#End Region

Partial Public Class frmPreferencesCart

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.SetupForm()

    End Sub

    Private Sub SetupForm()

        LoadCartCombo(cboCart)

        cboCart.AddItem("<Use Default>", "<None>", 0)

        cboCart.SelectedIndex = 0

        Dim strSaved As String = Infrastructure.TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.CartAssignment)
        ' When nothing has been saved, the combo starts on the walking caddie request value
        ' instead.
        If Not General.StringEmpty(strSaved) Then
            cboCart.Value = strSaved
        Else
            cboCart.Value = TPPCaddieRequest.Walk.ToString
        End If

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' An empty selection clears the preference to Nothing rather than storing an empty string.
        If General.StringEmpty(cboCart.Value) Then
            Infrastructure.TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.CartAssignment) = Nothing
        Else
            Infrastructure.TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.CartAssignment) = cboCart.Value
        End If
        ' Closes the dialog when it is shown modally, reporting OK to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
