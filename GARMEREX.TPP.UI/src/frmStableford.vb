' Lets the user edit a tournament's quota and its Stableford points for each score relative to
' par, either as a standalone form or as a wizard step. The constructor stores the tournament and
' calls StartSetupForm, which fills the quota box and the numeric boxes in gbHole from the
' Stableford Points table, using each box's Tag as the index. OK runs SaveChanges, which checks
' that every box has a value before writing anything, then updates the Stableford and the
' tournament. Back and Cancel close without saving, and the caller reads WizardDirection to decide
' where to go next.
Option Strict On
Option Explicit On 

Imports System.Math
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.GenericFunctions
Imports GARMEREX.Infrastructure.ErrorHandler

Partial Public Class frmStableford
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

	Private m_objTournament As BusinessLayer.CTournament
	Private m_objStableford As BusinessLayer.CTournamentStableford
	Private m_bWizard As Boolean
	''' <summary>
	''' Stays at its default until OK or Back sets it, so Cancel leaves it unchanged.
	''' </summary>
	Private m_nWizardDirection As TournamentWizardDirection
	Private mc_nStablefordMin As Integer = -4
	Private mc_nStablefordMax As Integer = 4

	Public Sub New(ByVal Tournament As BusinessLayer.CTournament, ByVal bWizard As Boolean)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' The wait cursor stays on while setup reads the tournament data.
		SetWaitCursor(True)

		m_bWizard = bWizard
		m_objTournament = Tournament

		StartSetupForm()
		SetWaitCursor(False)
	End Sub

	Public ReadOnly Property WizardDirection() As TournamentWizardDirection
		Get
			Return (m_nWizardDirection)
		End Get
	End Property

	Public Property Wizard() As Boolean
		Get
			Return (m_bWizard)
		End Get
		Set(ByVal Value As Boolean)
			m_bWizard = Value
		End Set
	End Property

	Private Sub StartSetupForm()
		SetupButtons()
        m_objStableford = m_objTournament.Stableford
        Me.txtQuota.Text = m_objTournament.ChicagoQuota.ToString()

		' Without a Stableford object the score boxes stay blank, but the quota is still loaded.
		If Not (m_objStableford Is Nothing) Then
			Dim icntl As Control
			For Each icntl In gbHole.Controls
				If TypeOf icntl Is GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric Then
					Dim txtQuota As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric = CType(icntl, GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric)
					' The Tag holds the score relative to par, so a box tagged -1 (Birdie) shows
					' Points(-1).
					Dim nHole As Integer = Convert.ToInt32(txtQuota.Tag)
					txtQuota.Text = m_objStableford.Points(nHole).ToString
				End If
			Next
		End If
	End Sub

	Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		' When validation fails the form stays open with focus on the blank box.
		If (SaveChanges) Then
			m_nWizardDirection = TournamentWizardDirection.NextScreen
			' If the MDI Parent is not Nothing, then the form is being shown within a child
			If MdiParent Is Nothing Then
				' Setting DialogResult on a modal form closes it and returns OK to the ShowDialog
				' caller.
				DialogResult = Windows.Forms.DialogResult.OK
			Else
				Close()
			End If
		End If
	End Sub

	Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
		' Back also returns OK and saves nothing, so only WizardDirection tells it apart from
		' Finish.
		m_nWizardDirection = TournamentWizardDirection.PreviousScreen
		' If the MDI Parent is not Nothing, then the form is being shown within a child
		If MdiParent Is Nothing Then
			DialogResult = Windows.Forms.DialogResult.OK
		Else
			Close()
		End If
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		' If the MDI Parent is not Nothing, then the form is being shown within a child
		If MdiParent Is Nothing Then
			DialogResult = Windows.Forms.DialogResult.Cancel
		Else
			Close()
		End If
	End Sub

	Private Function TranslateTagToValue(ByVal txtNumeric As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric) As String
		' An untagged box is named Quota in the prompt, and a tag outside -4 to 4 gives Nothing,
		' which String.Format shows as empty text.
		If txtNumeric.Tag Is Nothing Then Return ("Quota")

		Select Case Convert.ToInt32(txtNumeric.Tag)
			Case Is = -4
				Return ("Triple Eagle")

			Case Is = -3
				Return ("Double Eagle")

			Case Is = -2
				Return ("Eagle")

			Case Is = -1
				Return ("Birdie")

			Case Is = 0
				Return ("Par")

			Case Is = 1
				Return ("Bogey")

			Case Is = 2
				Return ("Double Bogey")

			Case Is = 3
				Return ("Triple Bogey")

			Case Is = 4
				Return ("Others")
		End Select
		Return Nothing
	End Function

	Private Function SaveChanges() As Boolean
		Dim nIndex As Integer
		Dim sValue As String

		' Every box is checked before any write, so one blank box leaves both the Stableford and
		' the tournament unchanged.
		If txtQuota.Text Is Nothing OrElse txtQuota.Text.Length = 0 Then
			MessageBox.Show("Please enter a value for the Quota and try again.", "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			txtQuota.Focus()
			Return (False)
		Else
			Dim iCntl As Control
			For Each icntl In gbHole.Controls
				If TypeOf icntl Is GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric Then
					Dim txtQuota As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric = CType(icntl, GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric)
					If txtQuota.Text Is Nothing OrElse txtQuota.Text.Length = 0 Then
						sValue = TranslateTagToValue(txtQuota)
						MessageBox.Show(String.Format("Please enter a value for {0} and try again.", sValue), "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
						txtQuota.Focus()
						Return (False)
					End If
				End If
			Next
		End If

		If (Not (m_objStableford Is Nothing)) Then
			Dim iCntl As Control
			For Each icntl In gbHole.Controls
				If TypeOf iCntl Is GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric Then
					Dim txtQuota As GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric = DirectCast(iCntl, GARMEREX.Infrastructure.Controls.GARMEREXTextboxNumeric)
					nIndex = Convert.ToInt32(txtQuota.Tag)
					' Each box overwrites the point value for its Tag, and the single Update call
					' that follows saves them all.
					m_objStableford.Points(nIndex) = Convert.ToInt32(txtQuota.Text)
				End If
			Next
			m_objStableford.Update()
		End If

        ' The quota is written after the Stableford points are saved.
        m_objTournament.ChicagoQuota = Convert.ToInt32(txtQuota.Text)
		m_objTournament.Update(False)
		Return (True)
	End Function

	Private Sub SetupButtons()
		If m_bWizard Then
			cmdBack.Visible = True
			' In wizard mode this form is the last step, so OK reads Finish and Back is shown.
			cmdOK.Text = "Finish"
		Else
			cmdOK.Text = "OK"
			cmdBack.Visible = False
		End If
		' Re-runs the base layout after the button text and visibility change.
		MyBase.FormSizeChanged(Me, Nothing)
	End Sub
End Class
