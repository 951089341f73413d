Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.FlexGrid
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.BusinessLayer
Imports System.Text
Imports C1.Win.C1FlexGrid

'============================================================================
' Form Name:	frmEmail
' Description:	Main form to display for the Email Player Plug In.
'============================================================================
Partial Public Class frmEmail

	''' <summary>
	''' The ANSI entry point is used, so the strings are marshalled as ANSI.
	''' </summary>
	Friend Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Long, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Long) As Long

#Region " Member Variables "

	Private m_objTPP As TPPEmailPlayers

	Private Const mc_nCols As Integer = 3
	Private Enum GARMEREXGridColumns
		PlayerID = 0
		Name = 1
		Email = 2
	End Enum

	' Holds the tournament players
	Private m_objPlayers As CTournamentPlayers
	''' <summary>
	''' Tracks whether the size warning has already been shown for the current over-limit state.
	''' </summary>
	Private m_bWarningShown As Boolean = False
#End Region

#Region " Constructor "

	'========================================================================
	' Sub Name:	New
	' Description:	Initialize the form
	'========================================================================
	Public Sub New(ByVal objTPP As TPPEmailPlayers)

		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		' Setup the form
		SetupForm(objTPP)

	End Sub

#End Region

#Region " Form Setup "

	'============================================================================
	' Sub Name:	SetupForm
	' Description:	Set up the form based on the passed data
	'============================================================================
	Private Sub SetupForm(ByVal objTPP As TPPEmailPlayers)
		' setup member var
		m_objTPP = objTPP

		' setup grid
		SetupGrid(Me.grdPlayer)
		' The recipient grids must be set up before the subject is assigned below. Setting the
		' text raises TextChanged, which calls EnableOK and reads their row counts.
		SetupGrid(Me.grdTo)
		SetupGrid(Me.grdCC)
		SetupGrid(Me.grdBCC)

		' Setup the subject
		Me.txtSubject.Text = objTPP.Tournament.Name

		' Get the list of tournament players
		m_objPlayers = objTPP.Tournament.Players

		EnableOK()

		PopulatePlayerGrid()
	End Sub

	'============================================================================
	' Sub Name:	EnableOK
	' Description:	Enable the ok button if they have someone to email
	'============================================================================
	Private Sub EnableOK()
		' Disabled only when all three lists are empty and the subject is also empty, so a
		' subject alone enables the button. The length check below can still disable it.
		Dim bEnable As Boolean = (Not (Me.grdTo.Rows.Count <= Me.grdTo.Rows.Fixed AndAlso Me.grdCC.Rows.Count <= Me.grdCC.Rows.Fixed AndAlso Me.grdBCC.Rows.Count <= Me.grdBCC.Rows.Fixed AndAlso StringEmpty(Me.txtSubject.Text)))
		If bEnable Then
			bEnable = MailToStringOK()
			' The warning appears once when the link first goes over the limit. It is not
			' shown again until a later check finds the link fits and clears the flag.
			If Not m_bWarningShown AndAlso Not bEnable Then
				m_bWarningShown = True
				Dim sMsg As New StringBuilder
				With sMsg
					.Append("Due to Size limitations, the default email editor can not be opened.")
					.Append(Chr(13) & Chr(10))
					.Append(Chr(13) & Chr(10))
					.Append("Please select less people to email and/or a shorter Subject.  You can open up a second email editor with the remaining players.")
					.Append(Chr(13) & Chr(10))
					.Append(Chr(13) & Chr(10))
					.Append("Once you have reduced the number of people to email and/or made a shorter subject length, the ""Open Email Editor"" button will be enabled again.")
				End With
				' The host's application name is used as the caption, so m_objTPP must be set
				' before any check can fail.
				MessageBox.Show(sMsg.ToString(), m_objTPP.Host.ApplicationName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			ElseIf bEnable Then ' keep resetting the warning
				m_bWarningShown = False
			End If
		End If
		Me.cmdOK.Enabled = bEnable
	End Sub

	'============================================================================
	' Sub Name:	SetupGrid
	' Description:	Set up the grids
	'============================================================================
	Private Sub SetupGrid(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid)

		With grd
			' No need to redraw while we are inserting a ton of data
			.Redraw = False
			' Drops any data rows and keeps only the fixed header rows.
			.Rows.Count = .Rows.Fixed

			.SelectionMode = SelectionModeEnum.ListBox
			.AutoSearch = AutoSearchEnum.FromTop

			' Style the focus back color as it appears when the form loses focus
			With .Styles.Focus
				.BackColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Highlight)
				.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.HighlightText)
			End With

			' The column count is tied to the last enum member, so a new column must come
			' after Email or this count must change.
			.Cols.Count = GARMEREXGridColumns.Email + 1

			With .Cols(GARMEREXGridColumns.PlayerID)
				' PlayerID is hidden but carried with each row when it moves between grids.
				.Visible = False
				.DataType = GetType(Integer)
			End With

			With .Cols(GARMEREXGridColumns.Name)
				.Caption = "Name"
				.Width = 200
				.DataType = GetType(String)
			End With

			With .Cols(GARMEREXGridColumns.Email)
				.Caption = "Email"
				.Width = 200
				' Email is hidden but still read when the mailto text is built.
				.Visible = False
				.DataType = GetType(String)
			End With


			.ExtendLastCol = True

			.AutoSizeRows()
			.Redraw = True
		End With
	End Sub

	'============================================================================
	' Sub Name:	PopulateGridRow
	' Description:	Add a row to the grid
	'============================================================================
	Private Sub PopulateGridRow(ByVal grd As C1.Win.C1FlexGrid.C1FlexGrid, _
		ByVal nRow As Integer, ByVal nPlayerID As Integer, ByVal szName As String, ByVal szEmail As String)

		With grd

			.Item(nRow, GARMEREXGridColumns.PlayerID) = nPlayerID
			.Item(nRow, GARMEREXGridColumns.Name) = szName
			.Item(nRow, GARMEREXGridColumns.Email) = szEmail

		End With
	End Sub

	'============================================================================
	' Sub Name:	PopulatePlayerGrid
	' Description:	Set up the grid with the list of players and their emails
	'============================================================================
	Private Sub PopulatePlayerGrid()

		Dim nRow, nPlayerID As Integer
		Dim objPlayer As CTournamentPlayer
		Dim szName, szEmail As String

		With Me.grdPlayer

			.Rows.Count = .Rows.Fixed
			' No need to redraw while we are inserting a ton of data
			.Redraw = False
			' The grid is sized for every player first and shrunk by one for each player
			' without an email. Rows fill from the top, so the unused rows at the end are the
			' ones dropped. For example, 10 players with 3 lacking email give 7 rows.
			.Rows.Count = .Rows.Fixed + m_objPlayers.Count
			nRow = .Rows.Fixed

			For Each objPlayer In m_objPlayers

				nPlayerID = objPlayer.TournamentPlayerID
				szName = objPlayer.NameFull
				szEmail = If(objPlayer.Player.Address Is Nothing, Nothing, objPlayer.Player.Address.Email)

				If Not (StringEmpty(szEmail)) Then
					PopulateGridRow(Me.grdPlayer, nRow, nPlayerID, szName, szEmail)
					nRow = nRow + 1
				Else
					.Rows.Count -= 1
				End If

			Next

			' Sorts after filling, so moved-back players land at the end until the next
			' populate.
			.Sort(SortFlags.Ascending, GARMEREXGridColumns.Name)

			.AutoSizeRows()
			.Redraw = True
		End With
	End Sub

	'============================================================================
	' Sub Name:	MovePlayer
	' Description:	Move the selected players from a grid to another grid
	'============================================================================
	Private Sub MovePlayer(ByVal grdSource As C1.Win.C1FlexGrid.C1FlexGrid, ByVal grdDest As C1.Win.C1FlexGrid.C1FlexGrid)

		Dim nRow, nNewRow, nPlayerID As Integer
		Dim szName, szEmail As String

		With grdSource

			' No need to redraw while we are inserting/moving a ton of data
			.Redraw = False
			grdDest.Redraw = False

			' Deselect row so that when the user moves over the selected rows, it leaves only the selections from the previous move
			For nRow = grdDest.Rows.Fixed To grdDest.Rows.Count - 1
				grdDest.Rows.Item(nRow).Selected = False
			Next

			' Now check all the rows in the souce
			nRow = .Rows.Fixed
			' No increment after a removal, because the next row shifts into nRow. For
			' example, with rows 1 and 2 selected, both are taken at index 1.
			Do While nRow < .Rows.Count

				' Is this row selected
				If .Rows.Item(nRow).Selected Then

					' Add a row to the end of the dest grid
					nNewRow = grdDest.Rows.Count
					grdDest.Rows.Count += 1

					' Get the row values
					nPlayerID = CInt(.Item(nRow, GARMEREXGridColumns.PlayerID))
					szName = CStr(.Item(nRow, GARMEREXGridColumns.Name))
					szEmail = CStr(.Item(nRow, GARMEREXGridColumns.Email))

					' Add those values to the end of the dest grid
					PopulateGridRow(grdDest, nNewRow, nPlayerID, szName, szEmail)

					' Select the dest row
					grdDest.Rows.Item(nNewRow).Selected = True

					' Remove this row from the souce grid
					.Rows.Remove(nRow)
				Else
					nRow += 1
				End If
			Loop

			.AutoSizeRows()
			grdDest.AutoSizeRows()

			.Redraw = True
			grdDest.Redraw = True

			' Ensure the dest is scolled to the last row, not exactly sure why this works
			grdDest.TopRow = grdDest.Rows.Count - 1

			' Rechecks the button after every move, since the list sizes and the link length
			' have changed.
			EnableOK()
		End With
	End Sub

	''' <summary>
	''' Joins the hidden Email column of every data row of the given grid.
	''' </summary>
	Private Function EmailList(ByVal grdList As C1.Win.C1FlexGrid.C1FlexGrid) As String
		Dim szEmails As New StringBuilder()
		Dim nRow As Integer
		Dim szEmail As String

		With grdList
			For nRow = .Rows.Fixed To .Rows.Count - 1
				szEmail = CStr(.Item(nRow, GARMEREXGridColumns.Email))
				' The separator goes only between addresses. For example, "a@x" and "b@y" give
				' "a@x;b@y", and an empty grid gives an empty string.
				If szEmails.Length > 0 Then szEmails.Append(";")
				szEmails.Append(szEmail)
			Next
		End With

		Return szEmails.ToString()
	End Function

	''' <summary>
	''' Builds the mailto text from the To, CC and BCC grids and the subject as typed. Both the
	''' length check and the launch use it.
	''' </summary>
	Private Function GetMailToString() As String

		Dim szMailTo, szEmailCCs, szEmailBCCs As String
		Dim OneAdded As Boolean

		szMailTo = EmailList(Me.grdTo)
		szEmailCCs = EmailList(Me.grdCC)
		szEmailBCCs = EmailList(Me.grdBCC)

		With New StringBuilder
			.Append("mailto:")
			.Append(szMailTo)

			' The "?" is added only when a cc, bcc or subject follows, and each later part is
			' preceded by "&". For example, an empty To list, CC "c@x" and subject "Open" give
			' "mailto:?cc=c@x&subject=Open".
			If Not StringEmpty(szEmailCCs) OrElse Not StringEmpty(szEmailBCCs) OrElse Not StringEmpty(Me.txtSubject.Text) Then
				.Append("?")
				If Not StringEmpty(szEmailCCs) Then
					OneAdded = True
					.Append("cc=")
					.Append(szEmailCCs)
				End If
				If Not StringEmpty(szEmailBCCs) Then
					If OneAdded Then .Append("&")
					OneAdded = True
					.Append("bcc=")
					.Append(szEmailBCCs)
				End If
				If Not StringEmpty(Me.txtSubject.Text) Then
					If OneAdded Then .Append("&")
					OneAdded = True
					.Append("subject=")
					.Append(Me.txtSubject.Text)
				End If
			End If

			Return .ToString()
		End With

	End Function

	''# Determine if the entire mailto string will be OK based on the number of email
	''# and the length of the subject
	Private Function MailToStringOK() As Boolean

		Dim szMailTo As String = GetMailToString()
		Dim nLength As Integer = 0

		If Not StringEmpty(szMailTo) Then
			' The length is the character count of the text as built, with the subject
			' unchanged.
			nLength = szMailTo.Length()
		End If

		''# Return true if we are less than 2048 (max for windows command pushkey limit of 2048
		''# Outlook (and theoritically all email systems) for the mailto buffer is 2048)
		''# OLE limit of 1024 is too small.  We'll subtract 21 characters from the 2048 limit
		''# just to be sure we don't fail on any system....
		Return (nLength <= 2027)
	End Function


	'============================================================================
	' Sub Name:	StartDefaultEditor
	' Description:	Start the default editor
	'		Format: mailto:person1@domain.example;person2@domain.example?cc=foo@domain.example&bcc=bar@domain.example&subject=This is my subject
	'		Note that the entire string cannot exceed 2048 characters
	'============================================================================
	Private Sub StartDefaultEditor()

		Dim szMailTo As String

		' The text is rebuilt at launch, so it reflects the current lists and subject.
		szMailTo = GetMailToString()

		ShellExecute(0, "open", szMailTo, "", "", 1)
	End Sub

#End Region

#Region " Event Handlers "

	'============================================================================
	' Sub Name:	cmdTo_Click
	' Description:	Move To Players to the To list
	'============================================================================
	Private Sub cmdTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTo.Click

		MovePlayer(Me.grdPlayer, Me.grdTo)
		' MovePlayer has already called EnableOK. By the time this second call runs, any
		' warning has set the flag, so the message box does not appear twice.
		EnableOK()

	End Sub

	'============================================================================
	' Sub Name:	cmdFromTo_Click
	' Description:	Move To Players back to the All players list
	'============================================================================
	Private Sub cmdFromTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFromTo.Click

		MovePlayer(Me.grdTo, Me.grdPlayer)
		EnableOK()

	End Sub

	'============================================================================
	' Sub Name:	cmdCC_Click
	' Description:	Move Players to the CC list
	'============================================================================
	Private Sub cmdCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCC.Click
		MovePlayer(Me.grdPlayer, Me.grdCC)
		EnableOK()
	End Sub

	'============================================================================
	' Sub Name:	cmdFromCC_Click
	' Description:	Move CC Players back to the All players list
	'============================================================================
	Private Sub cmdFromCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFromCC.Click

		MovePlayer(Me.grdCC, Me.grdPlayer)
		EnableOK()

	End Sub

	'============================================================================
	' Sub Name:	cmdBCC_Click
	' Description:	Move Players to the BCC list
	'============================================================================
	Private Sub cmdBCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBCC.Click

		MovePlayer(Me.grdPlayer, Me.grdBCC)
		EnableOK()

	End Sub

	'============================================================================
	' Sub Name:	cmdFromBCC_Click
	' Description:	Move BCC Players back to the All players list
	'============================================================================
	Private Sub cmdFromBCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFromBCC.Click

		MovePlayer(Me.grdBCC, Me.grdPlayer)
		EnableOK()

	End Sub

	'============================================================================
	' Sub Name:	cmdOK_Click
	' Description:	Open the default email editor and close the window
	'============================================================================
	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

		' Pop up the email
		StartDefaultEditor()

		' The window closes right after the mail client is launched.
		Me.Close()

	End Sub

	'============================================================================
	' Sub Name:	grdPlayer_Resize
	' Description:	Increase the width of each visible column in the status grid.
	'============================================================================
	Private Sub grdPlayer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPlayer.Resize
		GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(Me.grdPlayer, GARMEREXGridColumns.Name, True)
	End Sub

	'============================================================================
	' Sub Name:	grdTo_Resize
	' Description:	Increase the width of each visible column in the status grid.
	'============================================================================
	Private Sub grdTo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTo.Resize
		GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(Me.grdTo, GARMEREXGridColumns.Name, True)
	End Sub
	Private Sub grdBCC_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdBCC.Resize
		GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(Me.grdBCC, GARMEREXGridColumns.Name, True)
	End Sub

	Private Sub grdCC_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdCC.Resize
		GARMEREX.Infrastructure.FlexGrid.Functions.SizeOneColumn(Me.grdCC, GARMEREXGridColumns.Name, True)
	End Sub

	'============================================================================
	' Sub Name:	cmdCancel_Click
	' Description:	Close the window without saving
	'============================================================================
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

	'============================================================================
	' Sub Name:	pnlPlayers_Paint
	'============================================================================
	Private Sub pnlPlayers_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlPlayers.Paint
	End Sub
	Private Sub pnlPlayers_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnlPlayers.Resize
		' Half the panel width less 4 for each button. For example, a width of 236 gives 114,
		' with Select All at 4 and Clear at 118.
		Dim nWidth As Integer = (Me.pnlPlayers.Width \ 2) - 4

		Me.cmdSelectAll.Left = 4
		Me.cmdSelectAll.Width = nWidth
		Me.cmdClear.Left = Me.cmdSelectAll.Width + Me.cmdSelectAll.Left
		Me.cmdClear.Width = nWidth
	End Sub

	''Button to deselect all
	Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
		' Only the all-players grid is affected; the To, CC and BCC selections stay as they
		' are.
		GARMEREX.Infrastructure.FlexGrid.Functions.SelectAll(Me.grdPlayer, False)
	End Sub

	''Button to select all
	Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
		GARMEREX.Infrastructure.FlexGrid.Functions.SelectAll(Me.grdPlayer, True)
	End Sub

	''Subject has changed so, possibly enable OK
	Private Sub txtSubject_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSubject.TextChanged
		EnableOK()
	End Sub


#End Region
End Class
