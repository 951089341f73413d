Public Class Forms
	
	Public Shared Sub SetupMDIChildForm(ByVal frm As Form, ByVal frmParent As Form)
		'-- get all of the messages out of the queue so the form looks
		'-- correct.
		Application.DoEvents()
		
		' The child is placed at the top-left of the parent's MDI area, takes the parent's icon
		' and cannot be minimised.
		With frm
			.MdiParent = frmParent
			.StartPosition = FormStartPosition.Manual
			.Location = New Point(0, 0)
			.ControlBox = True
			.MinimizeBox = False
			.Icon = frmParent.Icon
			.ShowInTaskbar = False
			.Show()
		End With
	End Sub
	
	''' <summary>
	''' Blocks until the dialog closes. By default the form is disposed before returning, so a
	''' caller that reads values from its controls must pass False and dispose it itself.
	''' </summary>
	Public Shared Function SetupModalDialog(ByVal frm As Form, Optional ByVal bCloseAndDispose As Boolean = True, Optional ByVal frmOwner As Form = Nothing) As System.Windows.Forms.DialogResult
		Dim dr As System.Windows.Forms.DialogResult
		
		'-- get all of the messages out of the queue so the form looks
		'-- correct.
		Application.DoEvents()
		
		With frm
			.ShowInTaskbar = True
			.StartPosition = FormStartPosition.CenterScreen
			If frmOwner Is Nothing Then
				dr = .ShowDialog
			Else
				dr = .ShowDialog(frmOwner)
			End If
			If bCloseAndDispose Then
				.Close()
				.Dispose()
			End If
		End With
		
		Return dr
	End Function
	
	
	''' <summary>
	''' Searches only the direct children of objRoot, ignoring case, and returns the nCount-th
	''' match. An nCount of 1 or less gives the first match. Returns Nothing when there are fewer
	''' matches.
	''' </summary>
	Public Shared Function FindMenuItem(ByVal objRoot As MenuItem, ByVal szText As String, Optional ByVal nCount As Integer = 1) As MenuItem
		Dim nFindCount As Integer
		
		For Each objMI As MenuItem In objRoot.MenuItems
			If String.Compare(szText, objMI.Text, True) = 0 Then
				nFindCount += 1
				
				If nFindCount >= nCount Then
					Return objMI
				Else
					Continue For
				End If
			End If
		Next
		
	End Function
	
	
	''' <summary>
	''' A flat list of named controls, keyed by Name, built depth-first in tab order beneath the
	''' given parent.
	''' </summary>
	Public Class GARMEREXControlList
		Inherits GARMEREXCollection
		
		Public Sub New(ByVal objCtrlParent As Control)
			PopulateList(objCtrlParent, True)
		End Sub
		
		Private Sub PopulateList(ByVal objCtlParent As Control, ByVal bOriginal As Boolean)
			' A parent with no controls gives an empty array, so the loop adds nothing.
			Dim objCtlArr(objCtlParent.Controls.Count - 1) As Control
			
			objCtlParent.Controls.CopyTo(objCtlArr, 0)
			Array.Sort(objCtlArr, New GARMEREXControlListSort)
			
			For Each objCtl As Control In objCtlArr
				'-- add the control to the collection.
				If Not objCtl.Name Is Nothing AndAlso objCtl.Name.Length > 0 Then
					'-- make sure that complex UserControls are not added
					'-- this prevents clashing with their sub-controls and
					'-- this control list.
					'-- root root user controls, however, are added.
					If GetType(UserControl) IsNot objCtl.Parent.GetType.BaseType OrElse (objCtl.Parent Is objCtlParent AndAlso bOriginal) Then
						' Children are visited only under controls that were added, so unnamed or
						' skipped controls hide their whole subtree.
						MyBase.Add(objCtl, objCtl.Name)
						PopulateList(objCtl, False)
					End If
				End If
			Next
		End Sub
		
		'-- another way to find a control on a form by searching the entire list
		'-- of controls on the form.
		Public Function Find(ByVal szName As String) As Control
			Return CType(MyBase.Item(szName), Control)
		End Function
		
		Default Overloads ReadOnly Property Item(ByVal szName As String) As Control
			Get
				Return CType(MyBase.Item(szName), Control)
			End Get
		End Property
		
		Default Overloads ReadOnly Property Item(ByVal nIndex As Integer) As Control
			Get
				Return CType(MyBase.Item(nIndex), Control)
			End Get
		End Property
		
	End Class
	
	'--
	'-- the control list sorter. maps to the control's tab index value.
	'--
	Public Class GARMEREXControlListSort
		Implements System.Collections.IComparer
		
		''' <summary>
		''' Array.Sort is not stable, so controls with equal TabIndex can come out in any order.
		''' </summary>
		Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
				Implements System.Collections.IComparer.Compare
			
			'-- this sort function only recognizes items that are controls
			Dim ctl1 As Control = CType(x, Control)
			Dim ctl2 As Control = CType(y, Control)
			
			'-- arrange items in their tab order
			Return ctl1.TabIndex.CompareTo(ctl2.TabIndex)
		End Function
		
	End Class
	
End Class
