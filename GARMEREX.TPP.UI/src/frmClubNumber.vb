' Lets the user enter one to four association and club number pairs plus a password, load them
' from the shared club-number object, save them back, or prefill them from an external lookup.
' SetupForm copies the stored values into the boxes. Every text or check box change reruns
' EnableOK, which decides whether OK is enabled, and the Leave handlers pad entries to their
' display formats. OK runs Save, which parses each active pair through ValidateClubNumber and only
' then writes every value and calls Update. The tiers are chained: Tri counts only with Dual, and
' Quad only with Tri.
#Region "Imports"

Imports System.Globalization
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Utilities.General

#End Region

Public Class frmClubNumber
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' When bNoCancel is True the Cancel button is hidden, so the only button that leaves the form
    ''' is OK, and it closes the form only after Save succeeds.
    ''' </summary>
    Public Sub New(Optional ByVal bNoCancel As Boolean = False)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.SetupForm(bNoCancel)
    End Sub

#End Region

#Region " Member Variables "

    ''' <summary>
    ''' Club record taken from g_objTPP.ClubNumber in SetupForm; SetupForm reads it, and Save writes
    ''' the entered values back to it and calls its Update.
    ''' </summary>
    Private m_objClub As CClubNumber

#End Region

#Region "Form Methods"

    '*******************************************************************************
    'SetupForm
    '
    'Description:
    'Initializes the form
    '
    'Parameters:
    '
    'Returns:
    '*******************************************************************************
    Private Sub SetupForm(ByVal bNoCancel As Boolean)

        modGenericFunctions.SetWaitCursor(True)

        m_objClub = g_objTPP.ClubNumber

        'Set control visibility
        cmdCancel.Visible = Not bNoCancel

        'Set final form size
        Me.FormSizeChanged(Me, Nothing)

        'Load club
        With m_objClub
            ' A tier is checked only when its association and club numbers are both positive and
            ' every lower tier is checked too. For example, pairs (12,345), (0,77), (3,210) leave
            ' Dual, Tri and Quad all unchecked, even though tier 3 is filled. Changing Checked
            ' raises the CheckedChanged handlers, which enable the matching group box.
            chkDual.Checked = (.AssociationNumber1 > 0 AndAlso .AssociationNumber2 > 0 AndAlso .ClubNumber1 > 0 AndAlso .ClubNumber2 > 0)
            chkTri.Checked = (chkDual.Checked AndAlso .AssociationNumber3 > 0 AndAlso .ClubNumber3 > 0)
            chkQuad.Checked = (chkTri.Checked AndAlso .AssociationNumber4 > 0 AndAlso .ClubNumber4 > 0)
            ' Zero means unset, so the box is left empty. "00" pads association 5 to "05", and
            ' "#000" pads club 7 to "007" while 1234 stays "1234".
            If .AssociationNumber1 > 0 Then txtAssociation1.Text = .AssociationNumber1.ToString("00")
            If .ClubNumber1 > 0 Then txtClub1.Text = .ClubNumber1.ToString("#000")
            If chkDual.Checked Then
                If .AssociationNumber2 > 0 Then txtAssociation2.Text = .AssociationNumber2.ToString("00")
                If .ClubNumber2 > 0 Then txtClub2.Text = .ClubNumber2.ToString("#000")
            End If
            If chkTri.Checked Then
                If .AssociationNumber3 > 0 Then txtAssociation3.Text = .AssociationNumber3.ToString("00")
                If .ClubNumber3 > 0 Then txtClub3.Text = .ClubNumber3.ToString("#000")
            End If
            If chkQuad.Checked Then
                If .AssociationNumber4 > 0 Then txtAssociation4.Text = .AssociationNumber4.ToString("00")
                If .ClubNumber4 > 0 Then txtClub4.Text = .ClubNumber4.ToString("#000")
            End If
            ' The confirm box gets the same password, so an existing setup opens with the
            ' passwords matching.
            txtPassword.Text = .Password
            txtPasswordConfirm.Text = txtPassword.Text
        End With

        EnableOK()

        modGenericFunctions.SetWaitCursor(False)

    End Sub

    '*******************************************************************************
    'EnableOK
    '
    'Description:
    'Enables the OK button if appropriate
    '
    'Parameters:
    '
    'Returns:
    '*******************************************************************************
    Private Sub EnableOK()

        ' Builds the result step by step. Pair 1 must be non-empty, each checked tier's pair must
        ' be non-empty, and the password must be non-empty and match its confirmation exactly,
        ' case included. Once bEnable is False the later steps are skipped. Only emptiness is
        ' tested here; numeric parsing is left to ValidateClubNumber during Save.
        Dim bEnable As Boolean = (Not txtAssociation1.Text Is Nothing AndAlso txtAssociation1.Text.Length > 0)

        If bEnable Then bEnable = (Not txtClub1.Text Is Nothing AndAlso txtClub1.Text.Length > 0)

        ' Each tier is tested against its own check box only.
        If bEnable AndAlso chkDual.Checked Then
            bEnable = (Not txtAssociation2.Text Is Nothing AndAlso txtAssociation2.Text.Length > 0)
            If bEnable Then bEnable = (Not txtClub2.Text Is Nothing AndAlso txtClub2.Text.Length > 0)
        End If

        If bEnable AndAlso chkTri.Checked Then
            bEnable = (Not txtAssociation3.Text Is Nothing AndAlso txtAssociation3.Text.Length > 0)
            If bEnable Then bEnable = (Not txtClub3.Text Is Nothing AndAlso txtClub3.Text.Length > 0)
        End If

        If bEnable AndAlso chkQuad.Checked Then
            bEnable = (Not txtAssociation4.Text Is Nothing AndAlso txtAssociation4.Text.Length > 0)
            If bEnable Then bEnable = (Not txtClub4.Text Is Nothing AndAlso txtClub4.Text.Length > 0)
        End If

        If bEnable Then bEnable = (Not txtPassword.Text Is Nothing AndAlso txtPassword.Text.Length > 0 AndAlso String.Compare(txtPassword.Text, txtPasswordConfirm.Text) = 0)

        cmdOK.Enabled = bEnable

    End Sub

    ''' <summary>
    ''' Parses one association/club pair with integer style in the current culture, so surrounding
    ''' whitespace and a sign are accepted: " 12 " yields 12. On success it returns the numbers
    ''' through nAssoc and nClub. On failure it shows a message saying which number is missing,
    ''' inserting szMessage as a qualifier. It then returns False and leaves the ByRef outputs
    ''' unassigned.
    ''' </summary>
    Private Function ValidateClubNumber(ByVal txtAssoc As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric, ByVal txtClub As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric, ByVal szMessage As String, ByRef nAssoc As Integer, ByRef nClub As Integer) As Boolean

        Dim dblAssocNumber As Double
        Dim dblClubNumber As Double

        If Double.TryParse(txtAssoc.Text, NumberStyles.Integer, CultureInfo.CurrentCulture, dblAssocNumber) Then
            If Double.TryParse(txtClub.Text, NumberStyles.Integer, CultureInfo.CurrentCulture, dblClubNumber) Then
                nAssoc = Convert.ToInt32(dblAssocNumber)
                nClub = Convert.ToInt32(dblClubNumber)
                Return True
            Else

                MessageBox.Show(String.Format("Please enter a {0} club number and try again.", szMessage), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False

            End If

        ElseIf StringEmpty(szMessage) Then

            MessageBox.Show("Please enter an association number and try again.", _
                                    "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False

        Else

            MessageBox.Show(String.Format("Please enter a {0} association number and try again.", szMessage), _
                            "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Return False
        End If

    End Function

    '*******************************************************************************
    'Save
    '
    'Description:
    'Saves the club numbers and password
    '
    'Parameters:
    '
    'Returns:
    '   True if saved successfully, False otherwise
    '*******************************************************************************
    Private Function Save() As Boolean

        Dim nAssoc As Integer
        Dim nAssoc2 As Integer
        Dim nAssoc3 As Integer
        Dim nAssoc4 As Integer
        Dim nClub As Integer
        Dim nClub2 As Integer
        Dim nClub3 As Integer
        Dim nClub4 As Integer

        With m_objClub

            'Password is required
            If StringEmpty(txtPassword.Text) OrElse _
                String.Compare(txtPassword.Text, txtPasswordConfirm.Text, True) <> 0 Then

                MessageBox.Show("Please enter a password, confirm the password, and try again.", _
                                "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                Return False

            End If

            ' Active tiers are parsed in order, and the first bad pair returns before anything is
            ' written, so the club object is untouched on failure. A tier is active only when
            ' every lower check box is checked too, matching how SetupForm derives them.
            If Not ValidateClubNumber(txtAssociation1, txtClub1, Nothing, nAssoc, nClub) Then Return False

            If chkDual.Checked AndAlso Not ValidateClubNumber(txtAssociation2, txtClub2, Nothing, nAssoc2, nClub2) Then Return False

            If chkDual.Checked AndAlso chkTri.Checked AndAlso Not ValidateClubNumber(txtAssociation3, txtClub3, Nothing, nAssoc3, nClub3) Then Return False

            If chkDual.Checked AndAlso chkTri.Checked AndAlso chkQuad.Checked AndAlso Not ValidateClubNumber(txtAssociation4, txtClub4, Nothing, nAssoc4, nClub4) Then Return False

            ' Locals for inactive tiers keep their default of 0, so unchecked tiers are saved as
            ' zero. SetupForm later reads zero as unset and leaves those tiers unchecked.
            .AssociationNumber1 = nAssoc
            .ClubNumber1 = nClub
            .AssociationNumber2 = nAssoc2
            .ClubNumber2 = nClub2
            .AssociationNumber3 = nAssoc3
            .ClubNumber3 = nClub3
            .AssociationNumber4 = nAssoc4
            .ClubNumber4 = nClub4
            .Password = txtPassword.Text
            .Update()

            ' After Update, the previous logo object is disposed before a new 120 by 120 CLogos
            ' replaces it. The main form's background is refreshed afterwards.
            If Not g_objLogo Is Nothing Then g_objLogo.Dispose()
            g_objLogo = New CLogos(120, 120)

            g_frmMain.UpdateBackground()

        End With

        Return True

    End Function

#End Region

#Region " Control Event Handlers "


#Region "Form Control Events"

    ''' <summary>
    ''' Each tier check box only enables or disables its own group box and does not clear the boxes
    ''' inside. EnableOK reruns because a newly checked tier may now require input.
    ''' </summary>
    Private Sub chkDual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDual.CheckedChanged

        grpClub2.Enabled = chkDual.Checked
        EnableOK()

    End Sub

    Private Sub chkTri_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTri.CheckedChanged

        grpClub3.Enabled = chkTri.Checked
        EnableOK()

    End Sub

    Private Sub chkQuad_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkQuad.CheckedChanged

        grpClub4.Enabled = chkQuad.Checked
        EnableOK()

    End Sub

    ''' <summary>
    ''' Reformats a non-empty association entry to at least two digits when focus leaves, so "7"
    ''' becomes "07". The same handler serves all four association boxes, and the resulting
    ''' TextChanged reruns EnableOK.
    ''' </summary>
    Private Sub Association_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAssociation1.Leave, txtAssociation2.Leave, txtAssociation3.Leave, txtAssociation4.Leave

        Dim txtTemp As GARMEREX.Infrastructure.Controls.GARMEREXTextbox = DirectCast(sender, GARMEREX.Infrastructure.Controls.GARMEREXTextbox)

        If Not txtTemp.Text Is Nothing AndAlso txtTemp.Text.Length > 0 Then
            txtTemp.Text = Convert.ToInt32(txtTemp.Text).ToString("00")
        End If

    End Sub

    ''' <summary>
    ''' Pads club entries with "#000" the same way, so "45" becomes "045" and "1234" stays
    ''' unchanged.
    ''' </summary>
    Private Sub Club_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtClub1.Leave, txtClub2.Leave, txtClub3.Leave, txtClub4.Leave

        Dim txtTemp As GARMEREX.Infrastructure.Controls.GARMEREXTextbox = DirectCast(sender, GARMEREX.Infrastructure.Controls.GARMEREXTextbox)

        If Not txtTemp.Text Is Nothing AndAlso txtTemp.Text.Length > 0 Then
            txtTemp.Text = Convert.ToInt32(txtTemp.Text).ToString("#000")
        End If

    End Sub

#End Region

#Region "Button Control Events"

    ''' <summary>
    ''' When shown without an MDI parent, setting DialogResult closes the modal dialog and returns
    ''' Cancel to the ShowDialog caller. As an MDI child, the form closes itself instead.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        If Me.MdiParent Is Nothing Then
            DialogResult = System.Windows.Forms.DialogResult.Cancel
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' When Save returns False the form stays open after its message box, so the user can correct
    ''' the entries. On success it closes the same two ways as Cancel.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click


        If Save() Then
            If Me.MdiParent Is Nothing Then
                DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                Me.Close()
            End If
        End If

    End Sub


    ''' <summary>
    ''' One handler covers all ten text boxes, so the OK button is re-evaluated on every edit.
    ''' </summary>
    Private Sub All_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAssociation1.TextChanged, _
                                                                                                    txtClub1.TextChanged, _
                                                                                                    txtAssociation2.TextChanged, _
                                                                                                    txtClub2.TextChanged, _
                                                                                                    txtAssociation3.TextChanged, _
                                                                                                    txtClub3.TextChanged, _
                                                                                                    txtAssociation4.TextChanged, _
                                                                                                    txtClub4.TextChanged, _
                                                                                                    txtPassword.TextChanged, _
                                                                                                    txtPasswordConfirm.TextChanged

        Me.EnableOK()

    End Sub

    ''' <summary>
    ''' Fills the form from GetAssociationAndClubFromCALSAVIA, reading its outputs back after the
    ''' call. The form is filled only when pair 1 is positive and a non-empty password comes back.
    ''' Otherwise the message says the handicap program is missing and the boxes are left unchanged.
    ''' Tiers are chained as in SetupForm.
    ''' </summary>
    Private Sub cmdEO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEO.Click

        Dim nAssociationNumber As Integer
        Dim nAssociationNumber2 As Integer
        Dim nAssociationNumber3 As Integer
        Dim nAssociationNumber4 As Integer
        Dim nClubNumber As Integer
        Dim nClubNumber2 As Integer
        Dim nClubNumber3 As Integer
        Dim nClubNumber4 As Integer
        Dim sPassword As String = Nothing

        Call GetAssociationAndClubFromCALSAVIA(nAssociationNumber, _
                                          nClubNumber, _
                                          nAssociationNumber2, _
                                          nClubNumber2, _
                                          nAssociationNumber3, _
                                          nClubNumber3, _
                                          nAssociationNumber4, _
                                          nClubNumber4, _
                                          sPassword)

        If nAssociationNumber > 0 AndAlso nClubNumber > 0 AndAlso Not sPassword Is Nothing AndAlso sPassword.Length > 0 Then

            ' Values are set unpadded; the Leave handlers pad them only when the user later tabs
            ' through the boxes. Each assignment raises TextChanged, which reruns EnableOK.
            txtAssociation1.Text = nAssociationNumber.ToString()
            txtClub1.Text = nClubNumber.ToString()
            chkDual.Checked = (nAssociationNumber2 > 0 AndAlso nClubNumber2 > 0)
            If chkDual.Checked Then
                txtAssociation2.Text = nAssociationNumber2.ToString()
                txtClub2.Text = nClubNumber2.ToString()
            End If
            chkTri.Checked = (chkDual.Checked AndAlso nAssociationNumber3 > 0 AndAlso nClubNumber3 > 0)
            If chkTri.Checked Then
                txtAssociation3.Text = nAssociationNumber3.ToString()
                txtClub3.Text = nClubNumber3.ToString()
            End If
            chkQuad.Checked = (chkTri.Checked AndAlso nAssociationNumber4 > 0 AndAlso nClubNumber4 > 0)
            If chkQuad.Checked Then
                txtAssociation4.Text = nAssociationNumber4.ToString()
                txtClub4.Text = nClubNumber4.ToString()
            End If
            ' Both password boxes get the same value, so EnableOK's exact-match rule passes once
            ' all active pairs are filled.
            txtPassword.Text = sPassword
            txtPasswordConfirm.Text = sPassword

        Else

            MessageBox.Show("The GARMEREX Handicap Program could not be found on this computer.", _
                            "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End If

    End Sub

#End Region

#End Region

End Class
