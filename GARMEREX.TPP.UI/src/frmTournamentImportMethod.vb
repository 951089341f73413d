Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

Public Class frmTournamentImportMethod
    Inherits frmTemplateButtonsOnBottom

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm()
    End Sub

    Private Sub SetupForm()
        ' Load combo with all the import resolutions
        Me.cboMethod.LoadFromEnum(GetType(TPPTournamentImportResolution), True)

        ' Set the default method based on the user's previous selection
        Dim defaultMethod As String = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.TournamentImportResolution)
        ' A saved method that no longer matches any combo item is ignored, so the stored
        ' preference cannot select an entry that is not in the list.
        If Me.cboMethod.FindItem(defaultMethod) IsNot Nothing Then
            Me.cboMethod.Value = defaultMethod
        End If

        ' Check the "Overwrite" checkbox according to the user's previous setting
        Me.chkOverwrite.Checked = TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.TournamentImportOverwriteResolution, False)

    End Sub

    Public ReadOnly Property ComparisonMethod() As TPPTournamentImportResolution
        Get
            ' Enum.Parse throws when the combo value is Nothing or not a member name, so read this
            ' only after a method has been selected.
            Return [Enum].Parse(GetType(TPPTournamentImportResolution), Me.cboMethod.Value)
        End Get
    End Property

    Public ReadOnly Property Overwrite() As Boolean
        Get
            Return Me.chkOverwrite.Checked
        End Get
    End Property

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Cancel leaves both saved preferences unchanged.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Save the user's last used import method
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.TournamentImportResolution) = Me.cboMethod.Value

        ' Save the last used overwrite checkbox
        TPPGlobalPreferences.PreferenceGlobal(TPPGlobalBooleanPreferences.TournamentImportOverwriteResolution, False) = Me.chkOverwrite.Checked

        ' Preferences are written before the result is set, because setting DialogResult closes
        ' the dialog.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub


End Class
