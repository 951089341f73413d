Public Class Controls
	
	''' <summary>
	''' Selecting on a single-selection list box leaves only the last item selected, because each
	''' SetSelected call replaces the previous selection.
	''' </summary>
	Public Shared Sub ListboxSelectAll(ByVal lst As ListBox, ByVal bSelect As Boolean)
		Dim nIndex As Integer
		
		lst.SuspendLayout()
		For nIndex = 0 To lst.Items.Count - 1 Step 1
			lst.SetSelected(nIndex, bSelect)
		Next
		lst.ResumeLayout()
	End Sub
	
	''' <summary>
	''' Lays the buttons out left to right, in argument order, as one centred row with nSep pixels
	''' between them. Example: width 300, two 75-pixel buttons and nSep 10 leave 140 spare, so the
	''' buttons go at Left 70 and 155.
	''' </summary>
	Public Shared Sub CenterButtonsSeparator(ByVal nContainerWidth As Integer, ByVal nSep As Integer, ByVal ParamArray objButton() As Control)
		Dim nBtns As Integer
		Dim nBtn As Integer
		Dim bFirstButtonDone As Boolean
		
		'-- compute total width of seperatorted buttons
		nBtns = objButton.GetUpperBound(0)
		For nBtn = 0 To nBtns Step 1
			If bFirstButtonDone Then
				nContainerWidth = nContainerWidth - nSep
			Else
				bFirstButtonDone = True
			End If
			
			nContainerWidth = nContainerWidth - objButton(nBtn).Width
		Next
		
		'-- compute the left mass...and position the buttons
		nContainerWidth = nContainerWidth \ 2
		For nBtn = 0 To nBtns Step 1
			objButton(nBtn).Left = nContainerWidth
			nContainerWidth = nContainerWidth + objButton(nBtn).Width
			nContainerWidth = nContainerWidth + nSep
		Next
	End Sub
	
	Public Shared Sub RightAlignFixLabels(ByVal ctl As Control)
		'-- loop through the controls collection of the current control
		Dim objCtrl As Control
		Dim objLbl As Label
		' Only the direct children of a label are never searched; every other control with
		' children is recursed into.
		For Each objCtrl In ctl.Controls
			If TypeOf objCtrl Is Label Then
				objLbl = CType(objCtrl, Label)
				
				'-- found a right-aligned label...make it look pretty
				If objLbl.TextAlign = ContentAlignment.BottomRight OrElse objLbl.TextAlign = ContentAlignment.MiddleRight OrElse objLbl.TextAlign = ContentAlignment.TopRight Then
					' The EndsWith check keeps repeated calls from adding more than one trailing
					' line feed.
					If Not objLbl.Text Is Nothing AndAlso Not objLbl.Text.EndsWith(vbLf) Then objLbl.Text += vbLf
				End If
				
				objLbl = Nothing
			Else
				'-- if this is a container control, recurse to look for embedded right-aligned labels
				If objCtrl.Controls.Count > 0 Then
					RightAlignFixLabels(objCtrl)
				End If
			End If
		Next
	End Sub
	
End Class
