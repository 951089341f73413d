Imports GARMEREX.TPP.BusinessLayer

Partial Public Class frmPairingRRDistribution
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom
    ''*************************************************************************************************************
    '' CONSTRUCTOR for frmPairingRRDistribution
    ''   Purpose: Used to instantiate a new instance of frmPairingRRDistribution for setup
    ''   Inputs: objRRSetups - CRoundRobinSetups business object that needs to be updated
    ''           nSize - Size of setup (number of rounds)
    ''           objRRSetup - Setup to load onto form or Nothing
    ''   Returns: New object
    ''   Calls: InitializeComponent(), SetupForm()
    ''   Called By: Calling Window
    ''*************************************************************************************************************
    Public Sub New(ByVal objRRSetups As CRoundRobinSetups, _
                   ByVal nSize As Integer, ByVal objRRSetup As CRoundRobinSetup)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupForm(objRRSetups, nSize, objRRSetup)
    End Sub

    'Local variable(s) to hold property value(s)
    Private m_objRRSetups As CRoundRobinSetups   'Setups to be updated
    ''' <summary>
    ''' Nothing in add mode until Save calls Add; set from the start when editing.
    ''' </summary>
    Private m_objRR As CRoundRobinSetup     'Current setup

#Region "Public Properties: RRSetup"


    ''*************************************************************************************************************
    '' Property RRSetup
    ''   Purpose: Easy access to read only New RR Setup object
    ''   Inputs: None
    ''   Returns: m_objRR
    ''   Calls:
    ''   Called By:
    ''*************************************************************************************************************
    Public ReadOnly Property RRSetup() As CRoundRobinSetup

        Get
            ' Read after OK to get the added or edited setup.
            Return (m_objRR)
        End Get
    End Property

#End Region

#Region "Private Functions: SetupForm, EnableOK, Save"


    ''*************************************************************************************************************
    '' Private Sub SetupForm
    ''   Purpose: Used to setup form for add/edit of setup
    ''   Inputs: objRRSetups - active setups
    ''           nSize - Size of setup
    ''           objRRSetup - Setup to load onto form or Nothing
    ''   Returns: Nothing
    ''   Calls: Enable OK
    ''   Called By: New
    ''*************************************************************************************************************
    Private Sub SetupForm(ByVal objRRSetups As CRoundRobinSetups, _
                          ByVal nSize As Integer, ByVal objRRSetup As CRoundRobinSetup)

        'Setup local variables
        m_objRRSetups = objRRSetups

        ' m_objRRSetups and, when editing, m_objRR are set before any text box is filled, because
        ' each fill raises TextChanged, which runs EnableOK and looks names up in m_objRRSetups.
        If objRRSetup Is Nothing Then
            'Add setup

            'Setup size
            Me.txtSize.ReadOnly = (nSize > 0)
            ' A caller size above zero fixes the size; with zero or less the box stays editable
            ' and starts from the control's current RRSize.
            If nSize > 0 Then
                rrdSetup.RRSize = nSize
                Me.txtSize.Text = nSize.ToString
            Else
                Me.txtSize.Text = rrdSetup.RRSize.ToString
            End If
        Else
            'Edit setup

            'Setup local variables
            m_objRR = objRRSetup

            'Setup size and read only
            Me.txtSize.ReadOnly = True

            'Load controls
            Me.txtName.Text = m_objRR.Name
            Me.txtSize.Text = m_objRR.Size.ToString
            ' The size is applied before the rounds are loaded.
            rrdSetup.RRSize = m_objRR.Size
            rrdSetup.LoadRoundRobinSetup(m_objRR)
        End If

        ' Run once after loading so OK and Build reflect the initial values.
        EnableOK()

    End Sub


    ''*************************************************************************************************************
    '' Private Sub EnableOK
    ''   Purpose: Enables and disables OK button
    ''   Inputs: None
    ''   Returns: Nothing
    ''   Calls:
    ''   Called By: SetupForm, txtName_TextChanged, txtSize_TextChanged, rrdSetup_Change
    ''*************************************************************************************************************
    Private Sub EnableOK()

        'Local variable(s)
        Dim bEnable As Boolean
        Dim nSize As Integer
        Dim objRRSetup As CRoundRobinSetup

        'Check name
        bEnable = ((Me.txtName.Text IsNot Nothing) AndAlso _
                   (Me.txtName.Text.Trim.Length > 0))

        ' The trimmed name must not belong to another setup. A match is allowed only when it is
        ' the setup being edited (same RoundRobinSetupID), so editing without renaming keeps OK
        ' enabled.
        If bEnable Then
            'Must unique

            'Find possible name match
            objRRSetup = m_objRRSetups.Find(Me.txtName.Text.Trim)

            'Compare setup found with that passedin
            bEnable = ((objRRSetup Is Nothing) OrElse _
                       ((m_objRR IsNot Nothing) AndAlso _
                        (m_objRR.RoundRobinSetupID = objRRSetup.RoundRobinSetupID)))
        End If

        If bEnable Then
            'Check the size (multiple of 2) for future changes
            bEnable = ((Me.txtSize.Text IsNot Nothing) AndAlso (Me.txtSize.Text.Length > 0))

            If bEnable Then
                If Not Integer.TryParse(Me.txtSize.Text, nSize) Then nSize = 0
                ' For example 10 passes, while 9 or 0 fails.
                bEnable = (((nSize > 0) AndAlso ((nSize Mod 2) = 0)))
            End If
        End If

        ' OK depends only on name and size; the rounds themselves are checked in Save. Build is
        ' enabled separately, from rrdSetup.ValidateControl(1, 1).
        Me.cmdOK.Enabled = bEnable

        'Check rounds populated for build
        Me.cmdBuild.Enabled = rrdSetup.ValidateControl(1, 1)

    End Sub


    ''*************************************************************************************************************
    '' Private Function Save
    ''   Purpose: Save setup to the db and to the business object
    ''   Inputs: None
    ''   Returns: True if successfully saved
    ''   Calls: Update function for objects
    ''   Called By: OK button
    ''*************************************************************************************************************
    Private Function Save() As Boolean

        'Validate control
        If rrdSetup.ValidateControl(-1, -1) Then

            'Save
            SetWaitCursor(True)

            ' A new setup returned by Add becomes m_objRR, so RRSetup returns it and a later save
            ' in the same dialog updates it instead of adding a second one.
            If m_objRR Is Nothing Then
                'Add
                m_objRR = m_objRRSetups.Add(Me.txtName.Text.Trim, rrdSetup.RRSize, False)

            Else
                m_objRR.Size = rrdSetup.RRSize
                m_objRR.Name = Me.txtName.Text.Trim
                m_objRR.Update(False)
            End If

            ' The rounds are saved after the setup record is added or updated, and their result
            ' decides whether the dialog closes.
            Save = rrdSetup.SaveRoundRobinSetup(m_objRR)

            SetWaitCursor(False)

        Else
            'Don't allow save

            MessageBox.Show("Please complete the distribution information.  Each round within a distribution can only contain a number once.", _
                            "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' False leaves the dialog open with the entries intact, since cmdOK_Click sets
            ' DialogResult only on success.
            Save = False
        End If

    End Function

#End Region

#Region "Event Handlers"

    ''*************************************************************************************************************
    '' Private Sub txtSize_Validating
    ''   Purpose: Ensure valid size (must be valid number and multiple of 2)
    ''   Inputs: usual
    ''   Returns: Cancel true if invalid else updates control
    ''   Calls:
    ''   Called By: Validating on txtSize
    ''*************************************************************************************************************
    Private Sub txtSize_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtSize.Validating

        Dim nSize As Integer
        If (Me.txtSize.Text IsNot Nothing) AndAlso (Me.txtSize.Text.Length > 0) Then

            If Not Integer.TryParse(Me.txtSize.Text, nSize) Then nSize = 0
            ' Only positive even sizes pass; for example 8 is accepted, while 7 or 0 cancels and
            ' keeps focus in the box.
            e.Cancel = Not (((nSize Mod 2) <> 1) AndAlso (nSize > 0))

            ' rrdSetup.RRSize is assigned only for a valid size that differs from the current one,
            ' so leaving the box unchanged does not touch the distribution.
            If Not e.Cancel AndAlso (rrdSetup.RRSize <> nSize) Then rrdSetup.RRSize = nSize
        Else
            'Force number present
            e.Cancel = True
        End If

    End Sub


    ''*************************************************************************************************************
    '' Private Sub txtSize_KeyDown
    ''   Purpose: Handles update of control on enter keypress
    ''   Inputs: usual
    ''   Returns: updates control
    ''   Calls:
    ''   Called By: KeyDown on txtSize
    ''*************************************************************************************************************
    Private Sub txtSize_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSize.KeyDown

        Dim nSize As Integer

        Select Case e.KeyCode

            Case Keys.Enter

                If (Me.txtSize.Text IsNot Nothing) AndAlso (Me.txtSize.Text.Length > 0) Then
                    If Not Integer.TryParse(Me.txtSize.Text, nSize) Then nSize = 0

                    ' Enter applies an even size at once, without waiting for focus to leave the
                    ' box.
                    If ((nSize Mod 2) = 0) AndAlso (rrdSetup.RRSize <> nSize) Then
                        rrdSetup.RRSize = nSize
                    End If
                End If

        End Select

    End Sub


    ''*************************************************************************************************************
    '' Private Sub txtName_TextChanged
    ''   Purpose: Handles text oF name and enable OK
    ''   Inputs: usual
    ''   Returns: enable ok
    ''   Calls:
    ''   Called By: TextChanged on txtName
    ''*************************************************************************************************************
    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        EnableOK()
    End Sub


    ''*************************************************************************************************************
    '' Private Sub cmdCancel_Click
    ''   Purpose: Handles cancelling form
    ''   Inputs: usual
    ''   Returns: Nothing
    ''   Calls:
    ''   Called By: Click on cancel button
    ''*************************************************************************************************************
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub


    ''*************************************************************************************************************
    '' Private Sub cmdOK_Click
    ''   Purpose: Save and close if save successful
    ''   Inputs: usual
    ''   Returns: Nothing
    ''   Calls:
    ''   Called By: OK button
    ''*************************************************************************************************************
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Save() Then Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub


    ''*************************************************************************************************************
    '' Private Sub rrdSetup_Change
    ''   Purpose: Handles modification to distribution control
    ''   Inputs: Usual
    ''   Returns: Nothing
    ''   Calls:
    ''   Called By: Change on rrdSetup
    ''*************************************************************************************************************
    Private Sub rrdSetup_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles rrdSetup.Change
        EnableOK()
    End Sub


    ''*************************************************************************************************************
    '' Sub cmdBuild_Click
    ''   Purpose: Build off first row
    ''   Inputs: usual
    ''   Returns: Nothing
    ''   Calls: rrdSetup.BuildOffFirstRow
    ''   Called By: Click on cmdBuild
    ''*************************************************************************************************************
    Private Sub cmdBuild_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuild.Click
        rrdSetup.BuildOffFirstRow()
    End Sub


    ''*************************************************************************************************************
    '' Sub cmdUp Click
    ''   Purpose: Moves game up
    ''   Inputs: usual
    ''   Returns: Nothing
    ''   Calls: rrdSetup.MoveSelectedUp
    ''   Called By: Click on cmdUp
    ''*************************************************************************************************************
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        rrdSetup.MoveSelectedUp(True)
    End Sub


    ''*************************************************************************************************************
    '' Sub cmdDown Click
    ''   Purpose: Moves game down
    ''   Inputs: usual
    ''   Returns: Nothing
    ''   Calls: rrdSetup.MoveSelectedUp
    ''   Called By: Click on cmdDown
    ''*************************************************************************************************************
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        ' The same method moves the selection down when passed False.
        rrdSetup.MoveSelectedUp(False)
    End Sub

    Private Sub txtSize_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSize.TextChanged
        ' Re-evaluated on every keystroke; the size reaches rrdSetup only through Validating or
        ' Enter.
        EnableOK()
    End Sub
#End Region
End Class
