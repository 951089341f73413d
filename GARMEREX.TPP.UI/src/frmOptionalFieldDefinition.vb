' Edits four optional fields, each a use flag and a description, stored as global boolean and
' string preferences. The constructor indexes the form's controls by name and loads the four
' checkbox and textbox pairs from those preferences. Helper functions map an index from 1 to 4 to
' its control names and preference members. Any edit sets a dirty flag and rechecks whether OK is
' allowed; OK writes all four pairs back, while Cancel or closing the form asks to save when the
' flag is set. A separate button fills the controls from an external interface without saving.
#Region " Imports "
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure.CALSAVIAInterface
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI.modGenericFunctions
#End Region

Public Class frmOptionalFieldDefinition
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Member Variables "

    '*********************************************************************
    '*  Standard members that apply to most forms, modify as necessary.
    '*********************************************************************
    Private m_objHashControls As Hashtable
    ''' <summary>
    ''' Dirty flag set by every checkbox or textbox change event and cleared by loading, saving or
    ''' discarding; PromptChanges only asks the user when it is True.
    ''' </summary>
    Private m_bChanges As Boolean
    Private Const mc_szINISectionMgmt As String = "Management"

#End Region

#Region " Public Methods "

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        '*****************************************************************
        '*  Standard code for all forms - usually not modified.
        '*****************************************************************
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call
        SetupForm()

    End Sub

#End Region

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Maps an index to its use-flag preference member; an index outside 1 to 4 matches no case, so
    ''' the enum's default zero value is returned.
    ''' </summary>
    Private Function GetPreferenceBooleanEnum(ByVal nValue As Integer) As TPPGlobalBooleanPreferences

        Dim ePreferenceBooleanEnum As TPPGlobalBooleanPreferences

        Select Case nValue

            Case 1
                ePreferenceBooleanEnum = TPPGlobalBooleanPreferences.OptionalUse1

            Case 2
                ePreferenceBooleanEnum = TPPGlobalBooleanPreferences.OptionalUse2

            Case 3
                ePreferenceBooleanEnum = TPPGlobalBooleanPreferences.OptionalUse3

            Case 4
                ePreferenceBooleanEnum = TPPGlobalBooleanPreferences.OptionalUse4

        End Select

        Return ePreferenceBooleanEnum

    End Function

    ''' <summary>
    ''' Same mapping as GetPreferenceBooleanEnum but for the description string preference, with the
    ''' same default for an out-of-range index.
    ''' </summary>
    Private Function GetPreferenceStringEnum(ByVal nValue As Integer) As TPPGlobalStringPreferences

        Dim ePreferenceStringEnum As TPPGlobalStringPreferences

        Select Case nValue

            Case 1
                ePreferenceStringEnum = TPPGlobalStringPreferences.OptionalDescription1

            Case 2
                ePreferenceStringEnum = TPPGlobalStringPreferences.OptionalDescription2

            Case 3
                ePreferenceStringEnum = TPPGlobalStringPreferences.OptionalDescription3

            Case 4
                ePreferenceStringEnum = TPPGlobalStringPreferences.OptionalDescription4

        End Select

        Return ePreferenceStringEnum

    End Function

    ''' <summary>
    ''' Looks up "chkOptional" plus the index in the hashtable built by SetupForm, so it must not be
    ''' called before that table exists; a name not in the table yields Nothing.
    ''' </summary>
    Private Function GetCheckbox(ByVal nValue As Integer) As CheckBox

        Return CType(m_objHashControls.Item(String.Format("chkOptional{0}", nValue)), CheckBox)

    End Function

    ''' <summary>
    ''' Same lookup as GetCheckbox for the matching "txtOptional" textbox.
    ''' </summary>
    Private Function GetTextbox(ByVal nValue As Integer) As GARMEREXTextBox

        Return CType(m_objHashControls.Item(String.Format("txtOptional{0}", nValue)), GARMEREXTextBox)

    End Function

    Private Sub SetupForm()
        '*****************************************************************
        '*  Standard code for all forms - usually not modified.
        '*****************************************************************

        Dim objCheckboxOptional As CheckBox
        Dim objTextBoxOptional As GARMEREXTextBox
        Dim objControl As Control

        ' Create the hash table
        m_objHashControls = New Hashtable

        ' Populate the hash table with the child controls of this control
        For Each objControl In Me.Controls
            ' Only direct children of the form are indexed, so a control placed inside a container
            ' would not be found by name; Hashtable.Add throws if two children share a name.
            m_objHashControls.Add(objControl.Name, objControl)
        Next

        For i As Integer = 1 To 4

            objCheckboxOptional = GetCheckbox(i)
            objTextBoxOptional = GetTextbox(i)
            ' Setting Checked or Text here can raise the change handlers, which set the dirty flag
            ' and call EnableOK; the hashtable is already filled, so their lookups succeed.
            objCheckboxOptional.Checked = TPPGlobalPreferences.PreferenceGlobal(GetPreferenceBooleanEnum(i), False)
            objTextBoxOptional.Text = TPPGlobalPreferences.PreferenceGlobal(GetPreferenceStringEnum(i))

        Next

        ' Clears the flag that the change handlers may have set while loading, so a form that is
        ' opened and closed unchanged does not prompt to save.
        m_bChanges = False

    End Sub

    Private Sub EnableOK()
        '*****************************************************************
        '*  Standard code for all forms - usually not modified.
        '*****************************************************************

        Dim bEnabled As Boolean = True

        Dim objCheckboxOptional As CheckBox
        Dim objTextBoxOptional As GARMEREXTextBox

        For i As Integer = 1 To 4

            objCheckboxOptional = GetCheckbox(i)
            objTextBoxOptional = GetTextbox(i)

            ' OK is blocked when a field is marked for use but its description is Nothing or only
            ' whitespace; for example, box 2 checked with text "  " trims to length 0, giving
            ' False.
            bEnabled = If(objCheckboxOptional.Checked = True AndAlso (objTextBoxOptional.Text Is Nothing OrElse objTextBoxOptional.Text.Trim().Length <= 0), False, True)

            ' One failing field is enough to disable OK, so the remaining fields are not checked.
            If bEnabled = False Then Exit For

        Next

        cmdOK.Enabled = bEnabled

    End Sub

    Private Function Save() As Boolean

        Dim objCheckboxOptional As CheckBox
        Dim objTextBoxOptional As GARMEREXTextBox

        For i As Integer = 1 To 4

            objCheckboxOptional = GetCheckbox(i)
            objTextBoxOptional = GetTextbox(i)

            ' Writes every pair back whether or not it changed; unchecked fields keep whatever
            ' description text they hold.
            TPPGlobalPreferences.PreferenceGlobal(GetPreferenceBooleanEnum(i), False) = objCheckboxOptional.Checked
            TPPGlobalPreferences.PreferenceGlobal(GetPreferenceStringEnum(i)) = objTextBoxOptional.Text

        Next

        m_bChanges = False

        ' Always succeeds, so callers that test the result always proceed to close.
        Return True

    End Function

    ''' <summary>
    ''' Returns True when the form may close: nothing changed, the user chose Yes and saving
    ''' succeeded, or the user chose No. Cancel returns False to keep the form open.
    ''' </summary>
    Private Function PromptChanges() As Boolean

        Dim bReturn As Boolean

        Select Case m_bChanges

            Case True

                Select Case MessageBox.Show("Would you like to save your changes?", "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                    Case DialogResult.Yes

                        bReturn = Save()

                    Case DialogResult.No

                        ' Clears the flag so that the Closing handler, which calls this method
                        ' again, does not ask a second time after Cancel has already asked.
                        m_bChanges = False
                        bReturn = True

                    Case DialogResult.Cancel

                        bReturn = False

                End Select

            Case False

                bReturn = True

        End Select

        Return bReturn

    End Function

#End Region

#Region " Event Handlers "

    Private Sub Checkbox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOptional4.CheckedChanged, chkOptional3.CheckedChanged, chkOptional2.CheckedChanged, chkOptional1.CheckedChanged

        m_bChanges = True

        ' Works out the field index from the last character of the control name, e.g.
        ' "chkOptional3" gives "3" and then 3; this relies on single-digit suffixes.
        Dim objCheckbox As CheckBox = CType(sender, CheckBox)

        ' Get the control number from its name
        Dim nControl As Integer

        Dim szControlName As String = objCheckbox.Name
        szControlName = szControlName.Substring(szControlName.Length - 1)

        nControl = System.Convert.ToInt32(szControlName)

        Dim objTextBoxReference As GARMEREXTextBox

        objTextBoxReference = GetTextbox(nControl)
        ' A description can only be edited while its field is marked for use.
        objTextBoxReference.Enabled = objCheckbox.Checked()

        EnableOK()

    End Sub

    Private Sub Textbox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOptional4.TextChanged, txtOptional3.TextChanged, txtOptional2.TextChanged, txtOptional1.TextChanged

        m_bChanges = True
        EnableOK()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        If PromptChanges() Then
            Me.Close()
        End If
    End Sub

    Private Sub frmOptionalFieldDefinition_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Covers every way the form closes: after OK or an answered prompt the flag is already
        ' False, so this returns True without asking again.
        e.Cancel = (Not PromptChanges())
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Save() Then
            Me.Close()
        End If
    End Sub

    Private Sub cmdPref_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPref.Click

        Dim objCALSAVIAInterface As CTPPGHPInterface = Nothing

        Try
            SetWaitCursor(True)

            ' The interface is disposed in the Finally block whether loading succeeds or throws.
            objCALSAVIAInterface = New CTPPGHPInterface(True, True, True)

            If objCALSAVIAInterface.LoadedOK() Then
                Dim objCheckboxOptional As CheckBox
                Dim objTextBoxOptional As GARMEREXTextBox
                Dim ePreferenceBoolean As TPPGlobalBooleanPreferences
                Dim ePreferenceString As TPPGlobalStringPreferences
                Dim szSavedValues As String
                Dim bUse As Boolean

                For nIndex As Integer = 1 To 4

                    ePreferenceBoolean = GetPreferenceBooleanEnum(nIndex)
                    ePreferenceString = GetPreferenceStringEnum(nIndex)

                    objCheckboxOptional = GetCheckbox(nIndex)
                    objTextBoxOptional = GetTextbox(nIndex)

                    szSavedValues = objCALSAVIAInterface.OptionalField(nIndex)
                    bUse = objCALSAVIAInterface.OptionalFieldUse(nIndex)

                    ' Assigning the controls raises the change handlers, so imported values mark
                    ' the form dirty and are only kept if the user saves.
                    objCheckboxOptional.Checked = bUse

                    If Not General.StringEmpty(szSavedValues) Then

                        ' Normalises the case of imported descriptions, e.g. "JUNIOR SECTION" is
                        ' lowered and then title-cased to "Junior Section"; empty values are
                        ' passed through unchanged.
                        szSavedValues = System.Globalization.CultureInfo.CurrentCulture.TextInfo.ToTitleCase(szSavedValues.ToLower()).ToString()

                    End If

                    objTextBoxOptional.Text = szSavedValues

                Next

            End If

        Catch exc As System.Exception

            Throw exc

        Finally

            If Not objCALSAVIAInterface Is Nothing Then
                objCALSAVIAInterface.Dispose()
            End If
            objCALSAVIAInterface = Nothing

            ' Recomputes OK from the controls as they are after the import, and re-enables Cancel
            ' and this button whether or not the import succeeded.
            EnableOK()
            cmdCancel.Enabled = True
            cmdPref.Enabled = True

            SetWaitCursor(False)

        End Try

    End Sub

#End Region

End Class
