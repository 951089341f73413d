''' <summary>
''' Lets the user choose a match group and one of its rounds, then edit that round's ordered list of
''' up to 18 playoff holes. Choosing a group fills the round list. Choosing a round rebuilds every
''' hole drop-down from the pairing course's hole names and then loads the stored holes. EnableBoxes
''' keeps the boxes filled from left to right, so Save always reads an unbroken run of holes. The
''' shared change flag enables Undo and OK and triggers a Yes/No/Cancel prompt before the user
''' switches group or round or closes the form.
''' </summary>
Public Class frmMatchPlayoffHoles
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		'Add any initialization after the InitializeComponent() call
		SetupForm()
	End Sub

	Private m_objMatchGroups As BusinessLayer.CMatchGroups
	''' <summary>
	''' Group and round currently loaded into the form; the selection handlers compare their IDs
	''' with the new selection to spot a real change.
	''' </summary>
	Private m_objMG As BusinessLayer.CMatchGroup
	Private m_objMatchGroupRounds As BusinessLayer.CMatchGroupRounds
	Private m_objMGR As BusinessLayer.CMatchGroupRound
	Private m_objMGRHoles As BusinessLayer.CMatchGroupRoundPlayoffHoles
	''' <summary>
	''' Array index gives playoff order: box i holds the (i+1)-th playoff hole.
	''' </summary>
	Private m_cboHoles() As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
	''' <summary>
	''' Set only through SetChanges, so the Undo and OK buttons always match it.
	''' </summary>
	Private m_bChanges As Boolean
	''' <summary>
	''' True while SetupForm runs, so PromptChanges does not ask during the automatic first
	''' selection.
	''' </summary>
	Private m_bLoading As Boolean
	Private m_objPairings As BusinessLayer.CPairings
	''' <summary>
	''' Item value of the blank entry; a box holding it counts as empty.
	''' </summary>
	Private Const mc_nNoValue As Integer = 0

	Public Function LoadedOK() As Boolean
		Return Not (m_objMatchGroups Is Nothing) AndAlso (m_objMatchGroups.Count > 0)
	End Function

	Private Sub SetupForm()

		SetWaitCursor(True)

		m_bLoading = True

		m_objMatchGroups = g_objTournament.MatchGroups
		m_objPairings = g_objTournament.Pairings

		' All 18 boxes share one handler, so any edit marks the form changed and re-applies the
		' fill order.
		m_cboHoles = New GARMEREX.Infrastructure.Controls.GARMEREXComboBox() {cboExtra1, cboExtra2, cboExtra3, cboExtra4, cboExtra5, cboExtra6, cboExtra7, cboExtra8, cboExtra9, cboExtra10, cboExtra11, cboExtra12, cboExtra13, cboExtra14, cboExtra15, cboExtra16, cboExtra17, cboExtra18}
		For Each c As GARMEREX.Infrastructure.Controls.GARMEREXComboBox In m_cboHoles
			AddHandler c.SelectedIndexChanged, AddressOf cboExtra_SelectedIndexChanged
		Next

		With cboMatchGroup
			.BeginUpdate()
			Dim i As BusinessLayer.CMatchGroup
			For Each i In m_objMatchGroups
				.AddItem(i.Name, i.MatchGroupID.ToString)
			Next
			If .Items.Count > 0 Then
				' Selecting the first group here raises cboMatchGroup_SelectedIndexChanged, which
				' loads rounds and then the holes.
				.SelectedIndex = 0
			End If
			.EndUpdate()
		End With


		SetChanges(False)

		m_bLoading = False

		SetWaitCursor(False)

	End Sub
	Private Sub SetChanges(ByVal bChanges As Boolean)
		m_bChanges = bChanges
		cmdUndo.Enabled = bChanges
		cmdOK.Enabled = bChanges
	End Sub
	Private Sub LoadRounds()
		If Not (m_objMG Is Nothing) Then
			m_objMatchGroupRounds = m_objMG.Rounds

			With cboRound
				' The previous round text is kept so that, after a group switch, a round with a
				' matching description stays selected if the new group has one.
				Dim sText As String = .Text
				.BeginUpdate()
				.Items.Clear()

				Dim c As BusinessLayer.CMatchGroupRound
				For Each c In m_objMatchGroupRounds
					.AddItem(c.Description, c.MatchGroupRoundID.ToString)
				Next
				If .FindString(sText) >= 0 Then
					.SelectedIndex = .FindString(sText)
				ElseIf .Items.Count > 0 Then
					.SelectedIndex = 0
				End If
				.EndUpdate()
			End With
			SetChanges(False)
		End If
	End Sub
	Private Sub Clear()
		For Each cbo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox In m_cboHoles
			cbo.Value = mc_nNoValue.ToString
		Next
	End Sub
	Private Sub LoadHoles()
		If Not (m_objMGR Is Nothing) Then
			m_objMGRHoles = m_objMGR.PlayoffHoles

			Dim nHoles() As Integer = m_objMGRHoles.PlayoffHoles

			' Blanks all boxes first, so boxes past the stored count stay empty; stored {3,7}
			' fills boxes 0 and 1 only.
			Clear()
			If Not (nHoles Is Nothing) AndAlso (nHoles.Length > 0) Then
				For i As Integer = 0 To nHoles.Length - 1
					' Only 18 boxes exist, so any further stored holes are ignored.
					If i > 17 Then Exit For
					m_cboHoles(i).Value = nHoles(i).ToString
				Next
			End If
			' Resets the flag so freshly loaded values count as unchanged.
			SetChanges(False)
		End If
		' Runs even when no round is selected.
		EnableBoxes()
	End Sub
	Private Function Save() As Boolean
		Dim n As Integer
		' Counts leading non-empty boxes and stops at the first empty one; values 5, 9, 0 give n =
		' 2.
		For Each cbo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox In m_cboHoles
			If System.Convert.ToInt32(cbo.Value) > 0 Then
				n += 1
			Else
				Exit For
			End If
		Next

		If n > 0 Then
			Dim nHoles(0 To n - 1) As Integer

			For i As Integer = 0 To n - 1
				nHoles(i) = System.Convert.ToInt32(m_cboHoles(i).Value)
			Next

			SetWaitCursor(True)
			m_objMGRHoles.PlayoffHoles = nHoles
			m_objMGRHoles.Update()
			SetWaitCursor(False)
		Else
			' With no hole chosen, the stored playoff record is removed instead of saved empty.
			m_objMGRHoles.Remove()
		End If

		SetChanges(False)
		Return True
	End Function
	Private Sub EnableBoxes()
		Dim i As Integer
		Dim j As Integer
		Dim n As Integer = -1

		' Finds the first empty box; if all 18 are filled, n stays -1 and nothing changes.
		For i = 0 To m_cboHoles.Length - 1
			If System.Convert.ToInt32(m_cboHoles(i).Value) = 0 Then
				n = i
				Exit For
			End If
		Next

		If n > -1 Then
			Dim cbo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
			For j = 0 To m_cboHoles.Length - 1
				cbo = m_cboHoles(j)
				' With n = 2, boxes 0 and 1 stay filled and the empty box 2 stays enabled, while
				' boxes 3 to 17 are blanked and disabled, so holes are entered one at a time in
				' order.
				If j > n Then
					cbo.Value = mc_nNoValue.ToString
				End If
				cbo.Enabled = (j <= n)
				cbo = Nothing
			Next
		End If
	End Sub

	Private Function PromptChanges() As Boolean
		' Returns True when the caller may go on. No discards by clearing the flag only, and the
		' edited values remain until reloaded.
		If m_bChanges AndAlso (Not m_bLoading) Then
			Select Case MessageBox.Show("Would you like to save your changes?", "Tournament Pairing Program", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
				Case DialogResult.Yes
					Return Save()
				Case DialogResult.No
					m_bChanges = False
					Return True
				Case DialogResult.Cancel
					Return False
			End Select
		Else
			Return True
		End If
	End Function
	Private Sub LoadDropDowns()

		' Uses the selected round's pairing to reach the course hole names shown in each box.
		Dim objPairing As BusinessLayer.CPairing = m_objPairings.Find(GetMatchGroupRound.PairingID)
		Dim objCourseHoles As BusinessLayer.CCourseHoleNames = objPairing.TournamentCourse.CourseObject.HoleNames

		Dim cbo As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
		For Each cbo In m_cboHoles
			cbo.Items.Clear()
			' Every box starts with the blank entry, then gets holes 1 to 18 with the hole number
			' as the value.
			cbo.AddItem("", mc_nNoValue.ToString)
			cbo.SelectedIndex = 0
		Next

		For i As Integer = 1 To 18
			Dim objCHN As BusinessLayer.CCourseHoleName = objCourseHoles.Find(i)

			' Falls back to the hole number when the course gives no name for the hole.
			Dim sHoleDesc As String = i.ToString 'Number
			If Not (objCHN Is Nothing) AndAlso (GARMEREX.Infrastructure.Utilities.General.StringEmpty(objCHN.Name) = False) Then
				sHoleDesc = objCHN.Name
			End If

			For Each cbo In m_cboHoles
				cbo.AddItem(sHoleDesc, i.ToString)
			Next

		Next

	End Sub
	Private Function GetMatchGroup() As BusinessLayer.CMatchGroup
		If cboMatchGroup.SelectedIndex >= 0 Then
			' The combo value is the ID string stored by AddItem in SetupForm.
			Dim i As Integer = System.Convert.ToInt32(cboMatchGroup.Value)
			Return m_objMatchGroups.Find(i)
		Else
			Return Nothing
		End If
	End Function
	Private Function GetMatchGroupRound() As BusinessLayer.CMatchGroupRound
		If cboRound.SelectedIndex >= 0 Then
			Dim i As Integer = System.Convert.ToInt32(cboRound.Value)
			Return m_objMatchGroupRounds.Find(i, BusinessLayer.TPPMatchGroupRoundFind.ID)
		Else
			Return Nothing
		End If
	End Function

	Private Sub cboMatchGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMatchGroup.SelectedIndexChanged
		Dim objMG As BusinessLayer.CMatchGroup = GetMatchGroup()
		Dim nSelMatchGroupID As Integer = 0
		If Not (objMG Is Nothing) Then
			nSelMatchGroupID = objMG.MatchGroupID
		End If
		Dim nMatchGroupID As Integer = 0
		If Not (m_objMG Is Nothing) Then
			nMatchGroupID = m_objMG.MatchGroupID
		End If
		' Both IDs default to 0 when nothing is selected or loaded, so that case is not a change.
		If (nMatchGroupID <> nSelMatchGroupID) Then
			If PromptChanges() Then
				m_objMG = objMG
				If Not (m_objMG Is Nothing) Then
					LoadRounds()
				End If
			Else
				If Not (m_objMG Is Nothing) Then
					' On Cancel this reselects the previous group; if that raises this handler
					' again, the IDs now match and nothing reloads.
					cboMatchGroup.Value = m_objMG.MatchGroupID.ToString
				End If
			End If

		End If
	End Sub

	Private Sub cboRound_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRound.SelectedIndexChanged
		Dim objMGR As BusinessLayer.CMatchGroupRound = GetMatchGroupRound()
		Dim nSelMatchGroupRoundID As Integer
		If Not (objMGR Is Nothing) Then
			nSelMatchGroupRoundID = objMGR.MatchGroupRoundID
		End If
		Dim nMatchGroupRoundID As Integer
		If Not (m_objMGR Is Nothing) Then
			nMatchGroupRoundID = m_objMGR.MatchGroupRoundID
		End If
		If nSelMatchGroupRoundID <> nMatchGroupRoundID Then
			If PromptChanges() Then
				m_objMGR = objMGR
				' Drop-downs are rebuilt before LoadHoles so the hole values it sets exist as
				' items.
				LoadDropDowns()
				LoadHoles()
			Else
				If Not (m_objMGR Is Nothing) Then
					cboRound.Value = m_objMGR.MatchGroupRoundID.ToString
				End If
			End If
		End If
	End Sub

	Private Sub cboExtra_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		SetChanges(True)
		EnableBoxes()
	End Sub

	Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
		' Marked as changed so that saving with every box empty removes the stored holes.
		SetChanges(True)
		Clear()
	End Sub
	Private Sub cmdUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUndo.Click
		' Reloads from the round object, dropping edits; LoadHoles also clears the change flag.
		LoadHoles()
	End Sub
	Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		' The form stays open after saving; SetChanges(False) inside Save disables OK and Undo.
		Save()
	End Sub
	Private Sub frmMatchPlayoffHoles_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' Closing is cancelled only when the user picks Cancel in the prompt.
		e.Cancel = Not PromptChanges()
	End Sub
End Class
