''' <summary>
''' Lets the user pick which name parts (prefix, first, middle, last and suffix) are shown, loading
''' the current values from a CPreferencesTeamRapidEntryGeneral object into check boxes when the
''' form is built. On OK, Save writes the boxes back and persists them only if at least one box is
''' checked. Otherwise it warns and leaves the dialog open.
''' </summary>
Public Class frmTeamRapidEntryGeneral
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    ''' <summary>
    ''' Created once in SetupForm and reused by Save, so the values written back go to the same
    ''' object they were read from.
    ''' </summary>
    Private _objGeneral As CPreferencesTeamRapidEntryGeneral

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupForm()
    End Sub

    Private Sub SetupForm()
        _objGeneral = New CPreferencesTeamRapidEntryGeneral
        chkPrefix.Checked = _objGeneral.ShowPrefix
        chkFirst.Checked = _objGeneral.ShowFirstName
        chkMiddle.Checked = _objGeneral.ShowMiddleName
        chkLast.Checked = _objGeneral.ShowLastName
        chkSuffix.Checked = _objGeneral.ShowSuffix
    End Sub

    ''' <summary>
    ''' Shadows hides any base-class Save, so cmdOK_Click calls this version.
    ''' </summary>
    Shadows Private Function Save() As Boolean
        If chkPrefix.Checked = True OrElse chkFirst.Checked = True _
        OrElse chkMiddle.Checked = True OrElse chkLast.Checked = True _
        OrElse chkSuffix.Checked = True Then
            _objGeneral.ShowPrefix = chkPrefix.Checked
            _objGeneral.ShowFirstName = chkFirst.Checked
            _objGeneral.ShowMiddleName = chkMiddle.Checked
            _objGeneral.ShowLastName = chkLast.Checked
            _objGeneral.ShowSuffix = chkSuffix.Checked
            _objGeneral.Save()
            Save = True
        Else
            MessageBox.Show("Please select at least one name part and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Save = False
        End If
    End Function

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' On a failed save DialogResult stays unset, so the dialog does not close.
        If Save() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
