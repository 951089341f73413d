' Edits pairing preferences for four round types, keeping one preference object per type in memory
' and showing one type's values at a time. SetupForm builds the objects and fills the combos, then
' LoadScreen copies the current type's values into the controls. Every edit handler sets an
' unsaved-changes flag, and EnableOK checks the numeric fields. Changing the round type goes
' through PromptChanges, which can save, discard or cancel the switch. Save writes the on-screen
' values to one type's object and persists it.
Imports GARMEREX.Infrastructure.Utilities.General
Imports GARMEREX.TPP.BusinessLayer
Partial Public Class frmPreferencesPairings

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm()

    End Sub

#End Region

#Region " Class Variables "
    ''' <summary>
    ''' One preferences object per round type, indexed by the enum value converted with CInt; a
    ''' bound of 3 gives slots 0 to 3, so every RoundType converted with CInt must fall in that
    ''' range.
    ''' </summary>
    Private m_objPref(3) As CPreferencesPairings
    ''' <summary>
    ''' True while the form fills its controls, so the change events fired by that filling neither
    ''' prompt the user nor switch screens.
    ''' </summary>
    Private m_bLoading As Boolean
    ''' <summary>
    ''' Set by every edit handler and cleared by LoadScreen and Save; PromptChanges asks the user
    ''' only while it is True.
    ''' </summary>
    Private m_bChanges As Boolean
    ''' <summary>
    ''' Round type whose values are on screen; Save and PromptChanges write to this type's object.
    ''' </summary>
    Private m_nRoundType As CPreferencesPairings.RoundType
#End Region

#Region " Setup/Loadup "

    Private Sub SetupForm()

        ' Loading the round type combo fires its SelectedIndexChanged; with this flag set, that
        ' handler only records the selection in m_nRoundType, which LoadScreen then uses below.
        m_bLoading = True

        m_objPref(CInt(CPreferencesPairings.RoundType.Stroke)) = New CPreferencesPairings(CPreferencesPairings.RoundType.Stroke)
        m_objPref(CInt(CPreferencesPairings.RoundType.Match)) = New CPreferencesPairings(CPreferencesPairings.RoundType.Match)
        m_objPref(CInt(CPreferencesPairings.RoundType.RoundRobin)) = New CPreferencesPairings(CPreferencesPairings.RoundType.RoundRobin)
        m_objPref(CInt(CPreferencesPairings.RoundType.LeaguePlay)) = New CPreferencesPairings(CPreferencesPairings.RoundType.LeaguePlay)

        cboTee.LoadFromEnum(GetType(TPPPairingWaveTee), True)
        cboMethod.LoadFromEnum(GetType(TPPPairingWaveMethod), True)
        cboRoundType.LoadFromEnum(GetType(CPreferencesPairings.RoundType), True)

        LoadScreen(m_nRoundType)

        m_bLoading = False

    End Sub

    Private Sub LoadScreen(ByVal nRoundType As CPreferencesPairings.RoundType)

        Dim objPref As CPreferencesPairings = m_objPref(CInt(nRoundType))

        cdeTime.Value = objPref.StartingTime
        cboTee.Value = objPref.StartingTee.ToString
        cboMethod.Value = objPref.StartingTeeMethod.ToString
        txtInterval1.Text = objPref.Interval1.ToString
        txtInterval2.Text = objPref.Interval2.ToString
        txtStartersTime.Text = objPref.StartersTime.ToString
        chkReverse.Checked = objPref.Reverse

        ' Assigning the controls above fires their change handlers, which set the flag; it is
        ' cleared here so freshly loaded values do not count as edits.
        m_bChanges = False

        objPref = Nothing

    End Sub

#End Region

#Region " Help Functions "

    Private Function GetRoundType() As CPreferencesPairings.RoundType

        ' With no selection the function reaches End Function and returns the enum's default
        ' value, zero; GetTee and GetMethod behave the same way.
        If cboRoundType.SelectedIndex >= 0 Then
            Return CType([Enum].Parse(GetType(CPreferencesPairings.RoundType), cboRoundType.Value), CPreferencesPairings.RoundType)
        End If

    End Function

    Private Function GetTee() As TPPPairingWaveTee

        If cboTee.SelectedIndex >= 0 Then
            Return CType([Enum].Parse(GetType(TPPPairingWaveTee), cboTee.Value), TPPPairingWaveTee)
        End If

    End Function

    Private Function GetMethod() As TPPPairingWaveMethod

        If cboMethod.SelectedIndex >= 0 Then
            Return CType([Enum].Parse(GetType(TPPPairingWaveMethod), cboMethod.Value), TPPPairingWaveMethod)
        End If

    End Function

    Private Sub EnableOK()
        ' AndAlso skips the conversion for empty text. For example, intervals "8" and "10" with
        ' starters time "0" enable OK, but an empty starters time or an interval of "0" disables
        ' it.
        cmdOK.Enabled = (Not StringEmpty(txtInterval1.Text) AndAlso Convert.ToInt32(txtInterval1.Text) > 0) AndAlso _
                        (Not StringEmpty(txtInterval2.Text) AndAlso Convert.ToInt32(txtInterval2.Text) > 0) AndAlso _
                        (Not StringEmpty(txtStartersTime.Text) AndAlso Convert.ToInt32(txtStartersTime.Text) >= 0)
    End Sub

    ''' <summary>
    ''' Copies whatever is on screen into the object for nRoundType, whichever type is
    ''' displayed, then clears the unsaved flag. Returns False without saving when the
    ''' on-screen values are not valid, otherwise True.
    ''' </summary>
    Private Function Save(ByVal nRoundType As CPreferencesPairings.RoundType) As Boolean

        EnableOK()
        ' The enabled state of OK serves as the validity check, so the same rules as EnableOK
        ' apply.
        If Not cmdOK.Enabled Then Return False

        Dim objPref As CPreferencesPairings = m_objPref(CInt(nRoundType))

        objPref.StartingTime = Convert.ToDateTime(cdeTime.Value)
        objPref.StartingTee = GetTee()
        objPref.StartingTeeMethod = GetMethod()
        objPref.Interval1 = Convert.ToInt32(txtInterval1.Text)
        objPref.Interval2 = Convert.ToInt32(txtInterval2.Text)
        objPref.StartersTime = Convert.ToInt32(txtStartersTime.Text)
        objPref.Reverse = chkReverse.Checked

        objPref.Save()

        objPref = Nothing

        m_bChanges = False

        Return True

    End Function

    ''' <summary>
    ''' True means the caller may go on, after a save, a discard or no changes; False means the
    ''' user cancelled or the values could not be saved.
    ''' </summary>
    Private Function PromptChanges() As Boolean

        If m_bChanges AndAlso Not m_bLoading Then

            Select Case MessageBox.Show("Would you like to save your changes?", _
                                         "Tournament Pairing Program", _
                                         MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                Case DialogResult.Yes

                    ' If the save fails validation this returns False, and the caller puts the
                    ' round type combo back on the type still on screen.
                    Return Save(m_nRoundType)

                Case DialogResult.No

                    ' Save is skipped, so the object keeps its stored values and the next
                    ' LoadScreen shows those rather than the edits.
                    m_bChanges = False
                    Return True

                Case DialogResult.Cancel

                    Return False

            End Select

        Else

            Return True

        End If

    End Function

#End Region

#Region " User Events "

    Private Sub cboTee_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTee.SelectedIndexChanged

        m_bChanges = True

        Select Case GetTee()

            Case TPPPairingWaveTee.AllWhites, TPPPairingWaveTee.AllColors

                'Method is N/A disable
                cboMethod.Enabled = False
                lblMethod.Enabled = False
                ' When the method is disabled it is set to Alternate, and that value is what Save
                ' stores. The assignment also fires cboMethod's change handler, which marks the
                ' form as changed.
                cboMethod.Value = TPPPairingWaveMethod.Alternate.ToString

            Case Else

                'Method is needed and enabled
                cboMethod.Enabled = True
                lblMethod.Enabled = True

        End Select

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' The form closes without calling Save, so this handler writes no unsaved edits.
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' The return value is ignored, and the form stays open after a save.
        Save(m_nRoundType)
    End Sub

    Private Sub txtInterval1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInterval1.TextChanged
        m_bChanges = True
        EnableOK()
    End Sub

    Private Sub txtInterval2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInterval2.TextChanged
        m_bChanges = True
        EnableOK()
    End Sub

    Private Sub txtStartersTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStartersTime.TextChanged
        m_bChanges = True
        EnableOK()
    End Sub

    Private Sub cboRoundType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRoundType.SelectedIndexChanged

        If Not m_bLoading Then

            If GetRoundType() <> m_nRoundType Then

                If PromptChanges() Then

                    m_nRoundType = GetRoundType()
                    LoadScreen(m_nRoundType)

                Else

                    ' Restoring the old value fires this handler again. GetRoundType then equals
                    ' m_nRoundType, so the user is not prompted a second time.
                    cboRoundType.Value = m_nRoundType.ToString

                End If

            End If

        Else

            m_nRoundType = GetRoundType()

        End If

    End Sub

    Private Sub cdeTime_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cdeTime.ValueChanged
        m_bChanges = True
    End Sub

    Private Sub cboMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMethod.SelectedIndexChanged
        m_bChanges = True
    End Sub

    Private Sub chkReverse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkReverse.CheckedChanged
        m_bChanges = True
    End Sub

    Private Sub cmdSaveAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSaveAll.Click
        Dim nRoundType As CPreferencesPairings.RoundType
        ' Each round type's object receives the values currently on screen, not its own loaded
        ' values. If those values fail validation, every Save returns False and nothing is
        ' written.
        For Each nRoundType In [Enum].GetValues(GetType(CPreferencesPairings.RoundType))
            Save(nRoundType)
        Next
    End Sub

#End Region

End Class
