Imports System.Drawing.Printing
Imports System.Text
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities
Friend Class frmDesigner
	Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom
#Region "Class Private Members"

	'Overall enumeration of toolboxes items.  The order of enumerations are important because they will map to specific images
	'in the ImageList that they represent.
	Protected Friend Enum GARMEREXToolboxItems
		''' <summary>
		''' SetupToolboxItem passes these member names as strings to dsgnAR.ToolBoxItem, so each
		''' name must match a toolbox item of the ActiveReports designer.
		''' </summary>
		Textbox
		Line
		Picture
		Shape
		CustomControl
		Barcode
		Subreport
		RichTextBox
		OleObject
		PageBreak
		Label
		CheckBox
	End Enum

	'The GARMEREX Designer will have types that are invisible to the grandUI designer
	'Enumerate the objects here
	Protected Friend Enum GARMEREXScorecardObjects
		''' <summary>
		''' Toolbox button Tags are parsed into these members by name, and the row members also
		''' form class names in dsgnAR_SelectionChanged. Renaming one breaks both.
		''' </summary>
		TextItem
		Logo
		Line
		Box
		Par
		Hole
		Player
		Team
		HCP
		Statistic
		Marker
		Tee
		Pace
	End Enum

	'Enumeration of the report toolbar functions
	Protected Friend Enum GARMEREXReportToolbar
		''' <summary>
		''' Report toolbar button Tags such as "Bold", "AlignCenter" and "FieldDelete" are
		''' parsed into these members by name.
		''' </summary>
		ViewGrid
		'Font Group
		Bold
		Italic
		Underline
		'Alignment Group
		AlignLeft
		AlignCenter
		AlignRight
		AlignJustify

		FieldDelete

	End Enum

	'Enumeration of the toolbar modes
	Protected Friend Enum GARMEREXToolbarModes
		singleControl
		twoControls
		multiControls
		noControls
	End Enum

#Region " Class Level Members "

	'These variables are used to hold values between events used to handle the determination
	'of unique control names in the ActiveReport designer
	Private m_nScorecardItem As GARMEREXScorecardObjects
	''' <summary>
	''' Set while SetupFormRemaining builds controls, so designer events are ignored during
	''' loading.
	''' </summary>
	Private m_bLoading As Boolean
	Private m_bNew As Boolean
	Private m_objScorecardType As CScorecardType
	''' <summary>
	''' The next suffix used by BuildFieldName.
	''' </summary>
	Private m_nFieldCount As Integer = 0
	Private m_objEngine As CTppScoreCardEngine
	Private m_szOriginalName As String
	Private m_szOriginalDescription As String
	Private m_sSectionHeight As Single

	''' <summary>
	''' The item list is cleared and refilled from the designer controls on every save.
	''' </summary>
	Private m_objCard As CScoreCard

#End Region

#Region " Class Constants "

	'Constants
	Private Const mc_szSectionPageHeader As String = "PageHeader"
	Private Const mc_szSectionPageFooter As String = "PageFooter"
	Private Const mc_szFieldName As String = "Field"

#End Region

#End Region

#Region " Class Public Property Members "

	''' <summary>
	''' Holds the type that was edited or created, including its name and description.
	''' </summary>
	Public ReadOnly Property ScorecardType() As CScorecardType
		Get
			Return m_objScorecardType
		End Get
	End Property

#End Region

#Region " Class Public Methods "

	''' <summary>
	''' Starts a new scorecard type named szNewName. Items and description are copied from the
	''' template, or an empty card is used when the template is Nothing.
	''' </summary>
	Public Sub New(ByVal objEngine As CTppScoreCardEngine, ByVal objScorecardTypeTemplate As CScorecardType, ByVal szNewName As String)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		' The engine must be set before SetupForm, because setup reads its Path and its Logo
		' collection.
		m_objEngine = objEngine

		'Call this method to setup the form
		SetupForm(objScorecardTypeTemplate, szNewName)

	End Sub

	''' <summary>
	''' Edits an existing scorecard type in place.
	''' </summary>
	Public Sub New(ByVal objEngine As CTppScoreCardEngine, ByVal objScorecardType As CScorecardType)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		m_objEngine = objEngine
		SetupForm(objScorecardType)
	End Sub

#End Region

#Region " Form Specific Methods "

#Region " Methods to setup the form "

	''' <summary>
	''' Rebuilds the designer from m_objCard on a fresh one-section report.
	''' </summary>
	Private Sub SetupFormRemaining()
		Dim objItem As ScorecardBase
		Dim objItemClone As ScorecardBase

		Try

			' While this flag is set, the selection, status and layout handlers do nothing, so
			' the controls added below are not treated as user-drawn ones.
			m_bLoading = True

			'Load an empty ActiveReport with a NewReport method
			dsgnAR.NewReport()
			With dsgnAR.Report

				'Remove the items from the PageHeader and PageFooter section
				.Sections.Remove(.Sections.Item(mc_szSectionPageHeader))
				' With both removed, the one remaining section is Sections(0), which every
				' other method in this form addresses.
				.Sections.Remove(.Sections.Item(mc_szSectionPageFooter))

				'Set the Designers Report width
				'This property is simular to the PrintWidth property, but based
				'on the projects unit of measure.
				.PrintWidth = 10.0!

				With .PageSettings
					.Orientation = DataDynamics.ActiveReports.Document.PageOrientation.Landscape
					.PaperKind = PaperKind.Letter
					' The 0.5 inch side margins leave 11 - 0.5 - 0.5 = 10 inches on landscape
					' letter. That matches the PrintWidth set above and the width every row is
					' stretched to.
					With .Margins
						.Left = 0.5
						.Top = 0.25
						.Right = 0.5
						.Bottom = 0.25
					End With
				End With

			End With

			'Draw the items from the form
			For Each objItem In m_objCard.ScoreCardItems
				objItemClone = CType(objItem.Clone, ScorecardBase)

				'This code seems extremely awkward because ActiveReports is not really recognized form data types
				If objItem.GetType Is GetType(ScorecardBox) Then
					BuildARField(CType(objItem, ScorecardBox))
				ElseIf objItem.GetType Is GetType(ScorecardLine) Then
					BuildARField(CType(objItem, ScorecardLine))
				ElseIf objItem.GetType Is GetType(ScorecardLogo) Then
					BuildARField(CType(objItem, ScorecardLogo))
				ElseIf objItem.GetType Is GetType(ScorecardTextItem) Then
					BuildARField(CType(objItem, ScorecardTextItem))
				Else
					' Types are compared exactly. Anything that is not one of the four types
					' above is cast to ScoreCardRow, and a failed cast is rethrown as
					' TPPScorecardsException.
					BuildARField(CType(objItem, ScoreCardRow))
				End If

			Next

			'Turn form loading flag off so form is usable
			m_bLoading = False

			'Set the echo text for the form to reflect the score card object
			SetFormText()

			'Save the current section height so it can be restored later.  This is due
			'to a problem in ActiveReports
			m_sSectionHeight = 4

			'Set the first section to be the selection for the form
			dsgnAR.Report.Sections(0).Height = Me.m_sSectionHeight
			' LayoutChanged snaps any user resize of the section back to this 4 inch height.
			dsgnAR.Selection.Select(dsgnAR.Report)

			' Controls built from the stored card do not count as edits, so closing straight
			' away does not prompt to save.
			dsgnAR.IsDirty = False

		Catch exp As Exception
			Throw New TPPScorecardsException(exp)
		End Try
	End Sub

	Private Sub SetupForm(ByVal objScorecardType As CScorecardType)

		Call SetWaitCursor(True)

		m_objScorecardType = objScorecardType
		m_bNew = False
		m_szOriginalName = m_objScorecardType.Name
		m_szOriginalDescription = m_objScorecardType.Description

		' The card's items are what SetupFormRemaining draws and what SaveReport refills.
		m_objCard = m_objScorecardType.GetScorecard

		Call SetupFormRemaining()
		Call SetWaitCursor(False)

	End Sub

	Private Sub SetupForm(ByVal objScorecardTemplate As CScorecardType, ByVal szNewName As String)

		Call SetWaitCursor(True)

		m_objScorecardType = New CScorecardType
		m_objScorecardType.Name = szNewName
		' The new type is given the engine's path so it saves alongside the engine's other
		' types.
		m_objScorecardType.SetPath(m_objEngine.Path)

		m_bNew = True
		m_szOriginalName = Nothing
		m_szOriginalDescription = Nothing

		' Only the items and description come from the template. The name is always szNewName.
		If Not objScorecardTemplate Is Nothing Then
			m_objCard = objScorecardTemplate.GetScorecard
			m_objScorecardType.Description = objScorecardTemplate.Description
		Else
			m_objCard = New CScoreCard
		End If

		Call SetupFormRemaining()
		Call SetWaitCursor(False)


	End Sub

#End Region

	''' <summary>
	''' Returns True when the form may close. Closing cancels the close when this returns False.
	''' </summary>
	Private Function ExitWithoutSaving() As Boolean

		Dim nResult As DialogResult

		' OK is set only after cmdOK saved successfully, so no prompt is needed.
		If Me.DialogResult <> DialogResult.OK Then
			' An unchanged report is treated as a "No" answer without asking.
			If Not dsgnAR.IsDirty Then
				nResult = System.Windows.Forms.DialogResult.No
			Else
				nResult = System.Windows.Forms.MessageBox.Show("Would you like to save your changes?", _
				  "Tournament Pairing Program", _
				  System.Windows.Forms.MessageBoxButtons.YesNoCancel, _
				  System.Windows.Forms.MessageBoxIcon.Question, _
				  System.Windows.Forms.MessageBoxDefaultButton.Button1)
			End If

			Select Case nResult
				Case System.Windows.Forms.DialogResult.Yes
					If SaveReport() Then Me.DialogResult = System.Windows.Forms.DialogResult.OK
					Return True
				Case System.Windows.Forms.DialogResult.No
					Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
					Return True
				' Choosing Cancel in the prompt keeps the form open.
				Case Else
					Return False
			End Select

		Else
			Return True
		End If

	End Function

	''' <summary>
	''' For example, static text "Hole " with a method described as D shows as "Hole
	''' &lt;&lt;D&gt;&gt;". With method None, only the static text is shown.
	''' </summary>
	Private Function BuildFieldDisplayName(ByVal objField As ScorecardTextItem) As String
		If objField.TextMethod = ScorecardTextMethod.None Then
			Return objField.TextStatic
		Else
			Return String.Format("{0}<<{1}>>", objField.TextStatic, General.EnumeratedTypeGetDescription(objField.TextMethod))
		End If
	End Function

	''' <summary>
	''' Shows "&lt;Untitled&gt;" until the type has a name.
	''' </summary>
	Private Sub SetFormText()
		Dim szName, szText As String
		szText = "GARMEREX Scorecard Designer - "

		szName = m_objScorecardType.Name
		If szName Is Nothing OrElse szName.Length = 0 Then
			szText += "<Untitled>"
		Else
			szText += szName
		End If

		Me.Text = szText
	End Sub

	Private Function SaveReport() As Boolean
		Try

			' A name is required and must be unique among the engine's scorecard types.
			If m_objScorecardType.Name Is Nothing OrElse m_objScorecardType.Name.Trim.Length = 0 Then

				MessageBox.Show("Please enter a scorecard name and try again.", "Tournament Pairing Program", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
				Return False

			Else
				Dim objType As CScorecardType = m_objEngine.ScorecardTypes.Item(m_objScorecardType.Name)

				' Finding this same object under the name means the type is being saved under
				' its own name, which is allowed.
				If Not objType Is Nothing AndAlso objType IsNot m_objScorecardType Then
					MessageBox.Show("Please enter an unique name and try again.", "Tournament Pairing Program", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Warning)
					Return False
				End If

			End If

			If m_bNew Then
				m_objEngine.ScorecardTypes.AddNew(m_objScorecardType)
			Else
				m_objEngine.ScorecardTypes.Update()
			End If

			'Persist the scorecard data to the scorecard class
			m_objCard.ScoreCardItems.Clear()

			' The item list is rebuilt from the section's controls. Controls deleted in the
			' designer therefore drop out of the card, and the control order becomes the saved
			' order.
			For Each objControl As DataDynamics.ActiveReports.ARControl In dsgnAR.Report.Sections(0).Controls
				' Every control's Tag must hold its ScorecardBase model. A String Tag makes
				' this cast throw.
				Dim objBase As ScorecardBase = CType(objControl.Tag, ScorecardBase)
				m_objCard.ScoreCardItems.Add(objBase)
			Next

			m_objScorecardType.SaveScorecard(m_objCard)

			Return True
		Catch exp As Exception
			Throw New TPPScorecardsException(exp)
		End Try

	End Function

#Region " Toolbox Interaction "

	Private Sub ClearARToolbar()
		Dim objToolbar As ToolBarButton

		For Each objToolbar In tlbARToolbox.Buttons
			objToolbar.Pushed = False
		Next

	End Sub

#End Region

#Region " ActiveReport Interaction "

	''' <summary>
	''' Gives "Field0", "Field1" and so on. The counter only grows for the life of the form, so
	''' names are not reused after deletes, and GetARField can find a control by name.
	''' </summary>
	Private Function BuildFieldName() As String
		Dim sbText As New StringBuilder
		sbText.Append(mc_szFieldName)
		sbText.Append(m_nFieldCount)
		m_nFieldCount += 1
		Return sbText.ToString
	End Function

	Private Sub BuildARFieldAdd(ByVal objField As DataDynamics.ActiveReports.ARControl, ByVal objSBase As ScorecardBase)

		With objField
			' The name and model are attached before the control is added. The caller then
			' copies the name into the model's ARName.
			.Name = BuildFieldName()
			.Tag = objSBase

			dsgnAR.Report.Sections(0).Controls.Add(objField)
			' Each added control goes on top, so items built later overlap earlier ones.
			objField.BringToFront()
		End With

	End Sub

	Private Sub BuildARField(ByVal objField As ScorecardBox)
		Try

			Dim objShape As New DataDynamics.ActiveReports.Shape()
			With objShape
				.BackColor = objField.BackColor
				.Left = objField.Left
				.Top = objField.Top
				.Width = objField.Width
				.Height = objField.Height
				.Visible = True
				'Default to all around
				With .Border
					.LeftColor = objField.LineColor
					.TopColor = objField.LineColor
					.RightColor = objField.LineColor
					.BottomColor = objField.LineColor
					.LeftStyle = objField.LineStyle
					' All four sides share the single LineStyle and LineColor of the box.
					.TopStyle = .LeftStyle
					.RightStyle = .LeftStyle
					.BottomStyle = .LeftStyle
				End With
				.LineWeight = objField.LineWidth

				BuildARFieldAdd(objShape, objField)

				'Set the data fields and tag fields so that they are synchronized
				objField.ARName = objShape.Name
			End With

		Catch exp As Exception
			Throw New TPPScorecardsException(exp)
		End Try
	End Sub

	Private Sub BuildARField(ByVal objField As ScorecardLine)
		Try

			Dim objARLine As New DataDynamics.ActiveReports.Line()
			With objARLine
				.X1 = objField.X1
				.X2 = objField.X2
				.Y1 = objField.Y1
				.Y2 = objField.Y2
				.LineColor = objField.LineColor
				.LineStyle = objField.LineStyle
				.LineWeight = objField.LineWidth
				.Visible = True

				BuildARFieldAdd(objARLine, objField)

				'Set the data fields and tag fields so that they are synchronized
				objField.ARName = objARLine.Name
			End With

		Catch exp As Exception
			Throw New TPPScorecardsException(exp)
		End Try
	End Sub

	Private Sub BuildARField(ByVal objField As ScorecardTextItem)
		Try
			Dim objARTextBox As New DataDynamics.ActiveReports.TextBox
			With objARTextBox
				.Alignment = objField.TextAlignment
				.BackColor = objField.BackColor

				' No growing, shrinking or wrapping, so the designer shows exactly the stored
				' width and height.
				.CanGrow = False
				.CanShrink = False

				'New code to fix Font and ForeColor problem
				.Font = objField.Font
				' A Transparent fore color leaves the control's own default in place.
				If Not objField.ForeColor.Equals(System.Drawing.Color.Transparent) Then .ForeColor = objField.ForeColor
				.Left = objField.Left

				.Top = objField.Top
				.Width = objField.Width
				.Height = objField.Height
				.MultiLine = False
				.Text = BuildFieldDisplayName(objField)
				.Visible = True
				.WordWrap = False

				.VerticalAlignment = objField.VerticalTextAlignment

				'Set the border only
				With .Border
					.LeftStyle = objField.LineStyle
					.RightStyle = objField.LineStyle
					.TopStyle = objField.LineStyle
					.BottomStyle = objField.LineStyle
					.LeftColor = objField.BorderColor
					.TopColor = objField.BorderColor
					.RightColor = objField.BorderColor
					.BottomColor = objField.BorderColor
				End With

				BuildARFieldAdd(objARTextBox, objField)

				'Set the data fields and tag fields so that they are synchronized
				objField.ARName = .Name
			End With

		Catch exp As Exception
			Throw New TPPScorecardsException(exp)
		End Try
	End Sub

	Private Sub BuildARField(ByVal objField As ScorecardLogo)
		Try

			'Transfer the stream 
			Dim objARPic As DataDynamics.ActiveReports.Picture = New DataDynamics.ActiveReports.Picture
			With objARPic
				' The image is looked up in the engine's logo collection by the model's Logo
				' value.
				.Image = m_objEngine.Logo.Item(objField.Logo).ScorecardImage()
				.PictureAlignment = objField.PictureAlignment
				.BackColor = objField.BackColor
				.Left = objField.Left
				.Top = objField.Top
				.Height = objField.Height
				.Width = objField.Width
				.Visible = True
				.LineColor = objField.LineColor
				.LineStyle = objField.LineStyle
				.LineWeight = objField.LineWidth
				.SizeMode = objField.SizeMode
			End With

			BuildARFieldAdd(objARPic, objField)

			'Set the data fields and tag fields so that they are synchronized
			objField.ARName = objARPic.Name

		Catch exp As Exception
			Throw New TPPScorecardsException(exp)
		End Try
	End Sub

	Private Sub BuildARField(ByVal objField As ScoreCardRow)
		Try

			Dim objARPic As DataDynamics.ActiveReports.Picture = New DataDynamics.ActiveReports.Picture
			With objARPic

				'Always make the left = 0/Top eq field position in the report
				.Left = 0
				' The row's own Left and Width are not used. Rows always span the print width
				' from the left edge.
				.Width = dsgnAR.Report.PrintWidth
				.Top = objField.Top
				.Height = objField.Height
				.Image = objField.DrawDesignerBitmap
			End With

			BuildARFieldAdd(objARPic, objField)

			'Set the data fields and tag fields so that they are synchronized
			objField.ARName = objARPic.Name

		Catch exp As Exception
			Throw New TPPScorecardsException(exp)
		End Try

	End Sub

	Private Function GetARField(ByVal szName As String) As DataDynamics.ActiveReports.ARControl

		'Return the unique ARControl
		Return dsgnAR.Report.Sections(0).Controls(szName)

	End Function

	Private Function DoesARFieldExist(ByVal szName As String) As Boolean
		Try

			Dim objField As DataDynamics.ActiveReports.ARControl = GetARField(szName)
			DoesARFieldExist = (objField IsNot Nothing)

		Catch exp As Exception

			' Any exception during the lookup counts as "not found".
			DoesARFieldExist = False

		End Try
	End Function

	Private Function GetGARMEREXField(ByVal objARField As DataDynamics.ActiveReports.ARControl) As ScorecardBase

		If objARField.Tag Is Nothing Then
			Return Nothing
		ElseIf objARField.Tag.GetType.IsSubclassOf(GetType(ScorecardBase)) Then
			Return CType(objARField.Tag, ScorecardBase)
		Else
			Return Nothing
		End If

	End Function

	Private Function GetGARMEREXField(ByVal szARField As String) As ScorecardBase

		Dim objARField As DataDynamics.ActiveReports.ARControl = dsgnAR.Report.Sections(0).Controls.Item(szARField)

		' When no control has this name, the function falls through and returns Nothing.
		If objARField IsNot Nothing Then
			Return GetGARMEREXField(objARField)
		End If

	End Function

	''' <summary>
	''' By the time this runs, the grid has already written the new value into the selected
	''' model objects. This handler copies it onto the matching ActiveReports controls and marks
	''' the report dirty, so closing will prompt to save.
	''' </summary>
	Private Sub pgProperty_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles pgProperty.PropertyValueChanged
		Try

			Dim nLast, nIndex As Integer
			Dim objARLine As DataDynamics.ActiveReports.Line
			Dim objARPic, objARPicBuffer As DataDynamics.ActiveReports.Picture
			Dim objARShape As DataDynamics.ActiveReports.Shape
			Dim objActiveReportsControl As DataDynamics.ActiveReports.ARControl
			Dim objScorecardBase As ScorecardBase
			Dim objProperty, objOldValue, objSelected As Object
			Dim nType As System.Type
			Dim szMemberName As String
			Dim szTypeProperty As String
			Dim objReportText As DataDynamics.ActiveReports.TextBox
			Dim objTextItem As ScorecardTextItem
			Dim objLogo As ScorecardLogo
			Dim objColor As System.Drawing.Color
			Dim nLineStyle As DataDynamics.ActiveReports.LineStyle
			Dim nLineWidth As Single
			Dim objBorderColor As System.Drawing.Color
			Dim nBuffer As Integer

			nLast = pgProperty.SelectedObjects.GetUpperBound(0)
			' Upper-casing the name lets the Case labels below match regardless of how the
			' property name is cased.
			szMemberName = e.ChangedItem.PropertyDescriptor.Name.ToUpper
			objProperty = e.ChangedItem.Value
			objOldValue = e.OldValue

			'Set the type of the object to the base class of GARMEREX.TPP.ScoreCard
			nType = GetType(ScorecardBase)

			'Set the report dirty flag
			dsgnAR.IsDirty = True

			' An upper bound of 0 means exactly one object is selected. The grid only offers
			' properties shared by every selected object, so here each selected object is
			' expected to be a ScoreCardRow, and each one's bitmap is redrawn.
			If nLast <> 0 AndAlso e.ChangedItem.PropertyDescriptor.PropertyType Is GetType(ScorecardRowItem) Then

				For nBuffer = 0 To nLast
					' The AR control is found through the name stored in the model's ARName.
					objActiveReportsControl = GetARField(CType(pgProperty.SelectedObjects(nBuffer), ScorecardBase).ARName)

					'Reset the picture and set the designer bitmap image to reflect line changes
					objARPic = CType(objActiveReportsControl, DataDynamics.ActiveReports.Picture)
					objARPic.Image = CType(pgProperty.SelectedObjects(nBuffer), ScoreCardRow).DrawDesignerBitmap

				Next

				'Call Selection Changed
				SelectionChangedReportToolbar()
			Else
				'Loop though all the objects and set the respective property with the Values provided through the PropertyGrid
				For nIndex = 0 To nLast
					objSelected = pgProperty.SelectedObjects(nIndex)

					' Only scorecard items have a designer control to update. Anything else
					' shown in the grid keeps the value the grid set.
					If objSelected.GetType.IsSubclassOf(nType) Then

						objScorecardBase = CType(objSelected, ScorecardBase)

						objActiveReportsControl = GetARField(objScorecardBase.ARName)
						szTypeProperty = CType(objActiveReportsControl, Object).GetType.ToString

						objARLine = Nothing
						objARPic = Nothing
						objARPicBuffer = Nothing
						objReportText = Nothing
						objARShape = Nothing
						If szTypeProperty = "DataDynamics.ActiveReports.Line" Then
							objARLine = CType(objActiveReportsControl, DataDynamics.ActiveReports.Line)
						ElseIf szTypeProperty = "DataDynamics.ActiveReports.Picture" Then
							objARPic = CType(objActiveReportsControl, DataDynamics.ActiveReports.Picture)
						ElseIf szTypeProperty = "DataDynamics.ActiveReports.TextBox" Then
							objReportText = CType(objActiveReportsControl, DataDynamics.ActiveReports.TextBox)
						ElseIf szTypeProperty = "DataDynamics.ActiveReports.Shape" Then
							objARShape = CType(objActiveReportsControl, DataDynamics.ActiveReports.Shape)
						End If

						'Special case for Scorecard Row values that are really pictures
						'Set object pointers back to Picture, with the control object for Picture
						If Not objARPic Is Nothing AndAlso objScorecardBase.GetType.IsSubclassOf(GetType(ScoreCardRow)) Then
							' Rows are Picture controls too. Moving the reference into
							' objARPicBuffer sends them to the second Select, so the logo,
							' size-mode and border cases never touch a row's picture.
							objARPicBuffer = objARPic
							objARPic = Nothing
						End If

						'Please note that changed objects between the object model and ARControl must be set
						'here based on user input from the property grid.  This model fixes the visible lag between
						'the property grid interaction and the display text.
						If objARPicBuffer Is Nothing Then
							Select Case szMemberName
								Case "FONT"
									objTextItem = CType(objScorecardBase, ScorecardTextItem)

									'Get the font and re-create so the font size is an int as it is Single
									Dim objFont As Font = objTextItem.Font
									' The picked font is replaced with a copy at a
									' whole-number size, and the text box takes that same
									' instance.
									objTextItem.Font = GARMEREX.Infrastructure.Utilities.Drawing.CreateFont(objFont.Name, General.RoundUpValue(objFont.Size, 0), objFont.Bold, objFont.Underline, objFont.Italic, objFont.Strikeout)
									objReportText.Font = objTextItem.Font
									Call SelectionChangedReportToolbar()
									objFont = Nothing
								Case "LOGO"
									'Transfer the stream 
									objLogo = CType(objScorecardBase, ScorecardLogo)
									' An empty logo selection falls back to Logo1.
									If objProperty Is Nothing Then
										objLogo.Logo = TPPScorecardLogo.Logo1
									Else
										objLogo.Logo = CType(objProperty, TPPScorecardLogo)
									End If

									objARPic.Image = m_objEngine.Logo.Item(objLogo.Logo).ScorecardImage()
								Case "PICTUREALIGNMENT"
									objARPic.PictureAlignment = CType(objProperty, DataDynamics.ActiveReports.PictureAlignment)
								Case "SIZEMODE"
									objARPic.SizeMode = CType(objProperty, DataDynamics.ActiveReports.SizeModes)
								Case "LEFT"
									'ActiveReports still uses a single

									objActiveReportsControl.Left = Convert.ToSingle(objProperty)
								Case "TOP"
									objActiveReportsControl.Top = Convert.ToSingle(objProperty)
								Case "WIDTH"
									objActiveReportsControl.Width = Convert.ToSingle(objProperty)
								Case "HEIGHT"
									objActiveReportsControl.Height = Convert.ToSingle(objProperty)
								Case "X1"
									objARLine.X1 = Convert.ToSingle(objProperty)
								Case "X2"
									objARLine.X2 = Convert.ToSingle(objProperty)
								Case "Y1"
									objARLine.Y1 = Convert.ToSingle(objProperty)
								Case "Y2"
									objARLine.Y2 = Convert.ToSingle(objProperty)
								Case "FORECOLOR"
									objReportText.ForeColor = CType(objProperty, System.Drawing.Color)
								Case "LINECOLOR"
									' Select Case False runs the first case whose "Is Nothing"
									' test is False, that is, the first control variable that
									' holds a reference.
									Select Case False
										Case objARLine Is Nothing
											objARLine.LineColor = CType(objProperty, System.Drawing.Color)
										Case objARPic Is Nothing
											objARPic.LineColor = CType(objProperty, System.Drawing.Color)
										Case objARShape Is Nothing
											objARShape.LineColor = CType(objProperty, System.Drawing.Color)
									End Select

								Case "BACKCOLOR"
									objColor = CType(objProperty, System.Drawing.Color)
									Select Case False
										Case objReportText Is Nothing
											objReportText.BackColor = objColor
										Case objARPic Is Nothing
											objARPic.BackColor = objColor
										Case objARShape Is Nothing
											objARShape.BackColor = objColor
									End Select

								Case "LINESTYLE"
									nLineStyle = CType(objProperty, DataDynamics.ActiveReports.LineStyle)
									Select Case False
										Case objARLine Is Nothing
											objARLine.LineStyle = nLineStyle
										Case objARPic Is Nothing
											objARPic.LineStyle = nLineStyle
										Case objARShape Is Nothing
											objARShape.LineStyle = nLineStyle
										Case objReportText Is Nothing
											With objReportText.Border
												.LeftStyle = nLineStyle
												.TopStyle = .LeftStyle
												.BottomStyle = .LeftStyle
												.RightStyle = .LeftStyle
											End With
									End Select
								Case "LINEWIDTH"
									nLineWidth = Convert.ToSingle(objProperty)
									Select Case False
										Case objARLine Is Nothing
											objARLine.LineWeight = nLineWidth
										Case objARPic Is Nothing
											objARPic.LineWeight = nLineWidth
										Case objARShape Is Nothing
											objARShape.LineWeight = nLineWidth
									End Select

								Case "BORDERCOLOR"
									With objReportText
										objBorderColor = CType(objProperty, System.Drawing.Color)
										With .Border
											'Border Color can be for all around text or just around points
											.LeftColor = objBorderColor
											.TopColor = objBorderColor
											.BottomColor = objBorderColor
											.RightColor = objBorderColor
										End With
									End With


								Case "TEXTSTATIC", "TEXTMETHOD"
									objReportText.Text = BuildFieldDisplayName(CType(objScorecardBase, ScorecardTextItem))
								Case "TEXTALIGNMENT"
									objReportText.Alignment = CType(objProperty, DataDynamics.ActiveReports.TextAlignment)
									SelectionChangedReportToolbar()
								Case "VERTICALALIGNMENT"
									objReportText.VerticalAlignment = CType(objProperty, DataDynamics.ActiveReports.VerticalTextAlignment)
							End Select
						Else

							Select Case szMemberName
								Case "TOP"
									objActiveReportsControl.Top = Convert.ToSingle(objProperty)

								Case "HEIGHT"
									objActiveReportsControl.Height = Convert.ToSingle(objProperty)
							End Select

							' Every change except TOP can alter what a row draws, so the
							' bitmap is redrawn. A move only shifts the control.
							If String.Compare(szMemberName, "TOP", True) <> 0 Then
								objARPicBuffer.Image = CType(objScorecardBase, ScoreCardRow).DrawDesignerBitmap
							End If
							'Make sure toolbar picks up 
							Call SelectionChangedReportToolbar()
						End If
					End If
				Next
			End If

		Catch exp As Exception

			Throw New TPPScorecardsException(exp)

		End Try

	End Sub

	Private Sub SelectionChangedReportToolbar()

		Dim nCount As Integer

		Try

			Dim objARControl As DataDynamics.ActiveReports.ARControl
			Dim objSection As DataDynamics.ActiveReports.Section
			Dim objReport As DataDynamics.ActiveReports.ActiveReport
			Dim objFirstFont As Font
			Dim objParent As Object
			Dim objUnlimitedFontsList As New ArrayList
			Dim objUnlimitedFontSizesList As New ArrayList
			Dim sBuffer As Single
			Dim szFontName As String
			Dim bBold As Boolean
			Dim bUnderline As Boolean
			Dim bItalic As Boolean
			Dim bAlignment As Boolean
			Dim bDeleteField As Boolean
			Dim nBuffer As Integer
			Dim objBase As ScorecardBase
			Dim nSelectedIndex As Integer

			nCount = dsgnAR.Selection.Count

			'get a count 
			nCount = dsgnAR.Selection.Count

			If nCount = 0 Then Exit Sub

			For nBuffer = 0 To nCount - 1
				objParent = dsgnAR.Selection(nBuffer)

				'Set the Selection to nothing
				objSection = Nothing
				objARControl = Nothing
				objReport = Nothing

				If TypeOf objParent Is DataDynamics.ActiveReports.ARControl Then
					objARControl = CType(objParent, DataDynamics.ActiveReports.ARControl)
				ElseIf TypeOf objParent Is DataDynamics.ActiveReports.Section Then
					objSection = CType(objParent, DataDynamics.ActiveReports.Section)
				ElseIf TypeOf objParent Is DataDynamics.ActiveReports.ActiveReport Then
					objReport = CType(objParent, DataDynamics.ActiveReports.ActiveReport)
				End If


				If Not objARControl Is Nothing Then

					objBase = GetGARMEREXField(objARControl)
					'Select the font and size off the selected object if it is contained in the ScorecardTextItem class,
					'or in the ScoreCardRow class
					If objBase.GetType.IsSubclassOf(GetType(ScoreCardRow)) OrElse objBase.GetType Is GetType(ScorecardTextItem) Then
						' This reads the property by reflection, so rows and text items must
						' expose a public property named Font.
						objFirstFont = CType(objBase.GetType.GetProperty("Font").GetValue(objBase, Nothing), Font)
						If Not (objFirstFont) Is Nothing Then
							' Bold, underline and italic are taken from the first font found
							' only. Later fonts in a multi-selection only add names and sizes.
							If objUnlimitedFontsList.Count = 0 Then
								bBold = objFirstFont.Bold
								bUnderline = objFirstFont.Underline
								bItalic = objFirstFont.Italic
							End If
							szFontName = objFirstFont.Name
							If Not objUnlimitedFontsList.Contains(szFontName) Then objUnlimitedFontsList.Add(szFontName)
							' Get to to the int value of the font
							sBuffer = objFirstFont.Size
							' CInt rounds to the nearest whole number with ties to even. So
							' 10.5 pt shows as 10 and 11.5 pt as 12.
							nSelectedIndex = CInt(sBuffer)

							If Not objUnlimitedFontSizesList.Contains(nSelectedIndex) Then objUnlimitedFontSizesList.Add(nSelectedIndex)
						End If
					End If

					'Check to see if Alignment enabled
					bAlignment = bAlignment OrElse (objBase.GetType Is GetType(ScorecardTextItem))

					'Check to see if Delete Field enabled
					bDeleteField = bDeleteField OrElse (Not objARControl Is Nothing)
				End If
			Next

			'See if delete field should be enabled
			tbbDeleteField.Enabled = bDeleteField

			'Enable alignment if Garmerex textbox
			tbbAlignLeft.Enabled = bAlignment
			tbbCenter.Enabled = bAlignment
			tbbAlignRight.Enabled = bAlignment
			tbbJustify.Enabled = bAlignment

			'set bold/underline/italic
			tbbBold.Pushed = bBold
			tbbUnderline.Pushed = bUnderline
			tbbItalic.Pushed = bItalic

			'Select the first font in the lists
			If objUnlimitedFontsList.Count > 1 Then
				'Multi-Selected Font Objects
				cboFont.Text = Nothing
			ElseIf objUnlimitedFontsList.Count = 1 Then
				'Single Font Selected
				cboFont.Text = objUnlimitedFontsList.Item(0).ToString
			Else
				'No Fonts selected
				If cboFont.Text Is Nothing OrElse cboFont.Text.Length = 0 Then
					' With no fonts in the selection, the combo keeps its last value.
					' GetFontFromToolbar then uses that value for the next text item or row
					' drawn.
					cboFont.Text = "Arial"
				End If
			End If

			'Select the first font size in the lists
			If objUnlimitedFontSizesList.Count > 1 Then
				'Multi-Selected Font Objects
				cboSize.Text = Nothing
			ElseIf objUnlimitedFontSizesList.Count = 1 Then
				'Single Font Selected
				cboSize.Text = Convert.ToString(objUnlimitedFontSizesList(0))

			Else
				'No Fonts selected
				If cboSize.Text Is Nothing OrElse cboSize.Text.Length = 0 Then
					' As with the font name, the default size is used only when the combo is
					' empty.
					cboSize.Text = Convert.ToString(9)
				End If
			End If

		Catch exp As Exception
			Throw New TPPScorecardsException(exp)
		End Try
	End Sub

	Private Sub SelectionChangedPropertyGrid()

		'Setup the Property Grid with the selected active reports controls
		Dim nCount As Integer = dsgnAR.Selection.Count()

		Dim objARControl As DataDynamics.ActiveReports.ARControl
		Dim objArrayList As New ArrayList
		Dim objParent As Object
		Dim objGARMEREXNode As ScorecardBase
		Dim nBuffer As Integer

		Try

			For nBuffer = 0 To nCount - 1
				objParent = dsgnAR.Selection(nBuffer)

				objARControl = Nothing

				If objParent.GetType.IsSubclassOf(GetType(DataDynamics.ActiveReports.ARControl)) Then
					objARControl = CType(objParent, DataDynamics.ActiveReports.ARControl)
					objGARMEREXNode = GetGARMEREXField(objARControl)
					objArrayList.Add(objGARMEREXNode)
				End If
			Next

			' When nothing but sections or the report is selected, the grid shows the
			' scorecard type itself, so its name and description can be edited. SaveReport
			' validates that name.
			If objArrayList.Count = 0 Then
				pgProperty.SelectedObject = m_objScorecardType
			Else
				pgProperty.SelectedObjects = objArrayList.ToArray
			End If

		Catch exp As Exception
			Throw New TPPScorecardsException(exp)
		End Try
	End Sub

#End Region

	Private Sub SetupToolboxItem(ByVal nItem As GARMEREXScorecardObjects)

		Dim nARItem As GARMEREXToolboxItems

		'Convert the Enum value from GARMEREXScorecardObject to GARMEREXToolboxItem as
		'these groups are now different in order and number of items
		Select Case nItem

			Case GARMEREXScorecardObjects.TextItem
				nARItem = GARMEREXToolboxItems.Textbox

			Case GARMEREXScorecardObjects.Logo
				'This here is a custom GARMEREX Object for a logo
				nARItem = GARMEREXToolboxItems.Picture

			Case GARMEREXScorecardObjects.Box
				'This here is a custom GARMEREX Object for a Box
				nARItem = GARMEREXToolboxItems.Shape

			Case GARMEREXScorecardObjects.Line
				nARItem = GARMEREXToolboxItems.Line

			' Rows are drawn with the Picture tool because they display as a bitmap, which
			' replaces the picture once the row model is created.
			Case Else
				'Default is all other GARMEREX Report Parts items are custom objects
				nARItem = GARMEREXToolboxItems.Picture

		End Select

		'Set the report part object internally
		m_nScorecardItem = nItem

		'Set the Active Designer to the report part specific tool
		dsgnAR.ToolBoxItem = nARItem.ToString

	End Sub

#End Region

#Region " Event Details "

	Private Sub tlbARToolbox_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbARToolbox.ButtonClick

		' The Pointer button has an empty Tag, which clears the designer tool. Enum.Parse
		' throws for a Tag that names no GARMEREXScorecardObjects member.
		If e.Button.Tag IsNot Nothing AndAlso e.Button.Tag.ToString.Length > 0 Then

			Dim nItem As GARMEREXScorecardObjects

			'Parse out the enumerated type passed
			nItem = CType(System.Enum.Parse(GetType(GARMEREXScorecardObjects), e.Button.Tag.ToString), GARMEREXScorecardObjects)

			'Setup the toobox
			Call SetupToolboxItem(nItem)

		Else
			dsgnAR.ToolBoxItem = Nothing
		End If

		' Only the clicked toolbox button is left pushed.
		ClearARToolbar()
		e.Button.Pushed = True
	End Sub

	Private Sub tlbReport_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbReport.ButtonClick
		executeReportAction(e.Button.Tag.ToString, e)
	End Sub

	Private Sub executeReportAction(ByVal action As String, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
		Try
			'We have to parse the enum action our Toolbar application into several designer
			'actions based on its type.
			Dim nAction As GARMEREXReportToolbar = CType([Enum].Parse(GetType(GARMEREXReportToolbar), action), GARMEREXReportToolbar)
			Dim nCount As Integer
			Dim objControl As DataDynamics.ActiveReports.ARControl
			Dim objSection As DataDynamics.ActiveReports.Section
			Dim nBuffer, nBuffer2, nCount2 As Integer
			Dim objObj As Object
			Dim objTextBox As DataDynamics.ActiveReports.TextBox
			Dim objDA As DataDynamics.ActiveReports.Design.DesignerAction
			Dim objScrItem As ScorecardBase
			Dim objItem As ScorecardTextItem
			Dim bBold, bItalic, bUnderline As Boolean
			Dim objGarmerexBase As ScorecardBase
			Dim objFont As System.Drawing.Font
			Dim objScoreCardRow As ScoreCardRow
			Dim objARTextBox As DataDynamics.ActiveReports.TextBox
			Dim objFontClone As System.Drawing.Font
			Dim objTextField As ScorecardTextItem

			Select Case nAction
				Case GARMEREXReportToolbar.FieldDelete
					'Delete field is performed from the custom GARMEREX Designer toolbox
					'Run the logic to determine the objects to delete from the collection
					'Active reports is limited to ARControl objects only.  Setup a foreach to those items in execution.

					nCount = dsgnAR.Selection.Count()
					' Only the designer controls are removed. The model items leave the card
					' at save, because SaveReport rebuilds the list from the remaining
					' controls.
					For nBuffer = 0 To nCount - 1
						objObj = dsgnAR.Selection(nBuffer)
						objControl = CType(objObj, DataDynamics.ActiveReports.ARControl)

						'Covenience variable
						objSection = CType(objControl.Parent, DataDynamics.ActiveReports.Section)
						objSection.Controls.Remove(objControl)
					Next

				Case GARMEREXReportToolbar.ViewGrid, GARMEREXReportToolbar.AlignLeft, _
				  GARMEREXReportToolbar.AlignCenter, GARMEREXReportToolbar.AlignJustify, _
				  GARMEREXReportToolbar.AlignRight
					' The designer action changes only the AR text boxes. The loop below
					' copies the resulting alignment back into each ScorecardTextItem.
					objDA = getActionFromReportEnum(nAction)
					dsgnAR.ExecuteAction(objDA)

					'toolbar button command is an alignment group
					'Run loop for selected objects
					nCount2 = dsgnAR.Selection.Count()

					For nBuffer2 = 0 To nCount2 - 1
						objObj = dsgnAR.Selection(nBuffer2)

						'cast to see if this is a data box or a rich text box
						If objObj.GetType Is GetType(DataDynamics.ActiveReports.TextBox) Then

							objTextBox = CType(objObj, DataDynamics.ActiveReports.TextBox)

							'Get the objScrItem that represents this class
							objScrItem = GetGARMEREXField(objTextBox)
							objItem = CType(objScrItem, ScorecardTextItem)

							'manually set the alignment object of the class held variables - delegate will not work

							objItem.TextAlignment = objTextBox.Alignment
							' The vertical alignment is copied as well, so the model matches
							' the control after any alignment action.
							objItem.VerticalTextAlignment = objTextBox.VerticalAlignment

						End If
					Next

				Case GARMEREXReportToolbar.Bold, GARMEREXReportToolbar.Italic, GARMEREXReportToolbar.Underline
					nCount = dsgnAR.Selection.Count()
					objFont = GetFontFromToolbar()
					bBold = tbbBold.Pushed
					bItalic = tbbUnderline.Pushed
					bUnderline = tbbUnderline.Pushed

					For nBuffer = 0 To nCount - 1
						objObj = dsgnAR.Selection(nBuffer)
						If objObj.GetType.IsSubclassOf(GetType(DataDynamics.ActiveReports.ARControl)) Then
							objGarmerexBase = GetGARMEREXField(CType(objObj, DataDynamics.ActiveReports.ARControl))
							If Not objGarmerexBase Is Nothing Then

								'If it is a ScoreCardRow Type rather than a ScorecardTextItem, then 
								'you perform delegation on the Picture image , not the
								'objARControl
								If objGarmerexBase.GetType.IsSubclassOf(GetType(ScoreCardRow)) Then

									'For this case, we replicate the font model to data security and in the forms
									'grids for updating the properties
									objFontClone = CType(objFont.Clone, Font)
									' Each selected item gets its own Font clone rather than
									' one shared instance.
									objScoreCardRow = CType(objGarmerexBase, ScoreCardRow)
									objScoreCardRow.Font = objFontClone
									CType(objObj, DataDynamics.ActiveReports.Picture).Image = objScoreCardRow.DrawDesignerBitmap

								ElseIf objGarmerexBase.GetType Is GetType(ScorecardTextItem) Then
									'For this case, we replicate the font model to data security and in the forms
									'grids for updating the properties
									objFontClone = CType(objFont.Clone, Font)
									objTextField = CType(objGarmerexBase, ScorecardTextItem)
									objARTextBox = CType(objObj, DataDynamics.ActiveReports.TextBox)
									objTextField.Font = objFontClone
									objARTextBox.Font = objFontClone
								End If
							End If
						End If
					Next
			End Select

			' The models were changed outside the grid, so it is refreshed to show the new
			' values.
			pgProperty.Refresh()

		Catch exp As Exception
			Throw New TPPScorecardsException(exp)
		End Try
	End Sub

	''' <summary>
	''' Only ViewGrid and the alignment values are passed in by executeReportAction. FieldDelete
	''' has no mapping here.
	''' </summary>
	Private Function getActionFromReportEnum(ByVal nToolbar As GARMEREXReportToolbar) As DataDynamics.ActiveReports.Design.DesignerAction
		Select Case nToolbar
			Case GARMEREXReportToolbar.Bold
				Return DataDynamics.ActiveReports.Design.DesignerAction.Bold
			Case GARMEREXReportToolbar.Italic
				Return DataDynamics.ActiveReports.Design.DesignerAction.Italic
			Case GARMEREXReportToolbar.Underline
				Return DataDynamics.ActiveReports.Design.DesignerAction.Underline
			Case GARMEREXReportToolbar.ViewGrid
				Return DataDynamics.ActiveReports.Design.DesignerAction.ViewGrid
			Case GARMEREXReportToolbar.AlignLeft
				Return DataDynamics.ActiveReports.Design.DesignerAction.AlignLeft
			Case GARMEREXReportToolbar.AlignCenter
				Return DataDynamics.ActiveReports.Design.DesignerAction.AlignCenter
			Case GARMEREXReportToolbar.AlignRight
				Return DataDynamics.ActiveReports.Design.DesignerAction.AlignRight
			Case GARMEREXReportToolbar.AlignJustify
				Return DataDynamics.ActiveReports.Design.DesignerAction.AlignJustify
		End Select
	End Function

	Private Sub cboFont_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFont.SelectedIndexChanged
		setFont()
	End Sub

	Private Sub cboFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSize.SelectedIndexChanged
		setFont()

	End Sub

	Private Function GetFontFromToolbar() As System.Drawing.Font
		'Loop though count lookup value of selected objects
		'1.  Get the font from the report font and font item.  Set the tag value on the object
		Dim szFontName As String = cboFont.Text
		Dim nFontSize As Single
		Dim nFontSizeBuffer As Double

		'Load the FontSize safely with a parse
		If Not cboSize.Text Is Nothing AndAlso cboSize.Text.Length > 0 AndAlso Double.TryParse(cboSize.Text, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, nFontSizeBuffer) Then
			' The size is parsed in the current culture, so the decimal separator must be the
			' one that culture uses.
			nFontSize = CType(nFontSizeBuffer, Single)
		End If

		' An unparsable, zero or negative size, or an empty font name, yields Nothing.
		' Strikeout is always off.
		If nFontSize > 0 AndAlso Not szFontName Is Nothing AndAlso szFontName.Length > 0 Then
			Return GARMEREX.Infrastructure.Utilities.Drawing.CreateFont(szFontName, nFontSize, tbbBold.Pushed, tbbUnderline.Pushed, tbbItalic.Pushed, False)

		Else
			'Font not properly set
			Return Nothing
		End If

	End Function

	Private Sub setFont()

		Try

			'Local Members
			Dim obj As Object
			Dim nBuffer, nCount As Integer
			Dim nType As System.Type
			Dim objGarmerexField As ScorecardBase
			Dim objFont As System.Drawing.Font

			nCount = dsgnAR.Selection.Count()
			nType = GetType(DataDynamics.ActiveReports.TextBox)

			' setFont treats a Nothing font as "leave fonts unchanged".
			objFont = GetFontFromToolbar()

			'Do not process font updates if font is nothing or there is no object selected
			If objFont Is Nothing OrElse nCount = 0 Then Exit Sub

			'1.  Get the font from the report font and font item.  Set the tag value on the object
			For nBuffer = 0 To nCount - 1

				obj = dsgnAR.Selection(nBuffer)

				If obj.GetType.IsSubclassOf(GetType(DataDynamics.ActiveReports.ARControl)) Then
					objGarmerexField = GetGARMEREXField(CType(obj, DataDynamics.ActiveReports.ARControl))

					'Check to see if this is a picture/label first
					If objGarmerexField.GetType Is GetType(ScorecardTextItem) OrElse objGarmerexField.GetType.IsSubclassOf(GetType(ScoreCardRow)) Then
						' Each selected item gets its own Font clone.
						Dim objFontClone As System.Drawing.Font = CType(objFont.Clone, Font)

						'First cast this object as a ScorecardTextItem (this is the model object), then set the AR Object
						If objGarmerexField.GetType.IsSubclassOf(GetType(ScoreCardRow)) Then
							Dim objField As ScoreCardRow = CType(objGarmerexField, ScoreCardRow)
							objField.Font = objFontClone
							CType(obj, DataDynamics.ActiveReports.Picture).Image = objField.DrawDesignerBitmap
						ElseIf objGarmerexField.GetType Is GetType(ScorecardTextItem) Then
							CType(objGarmerexField, ScorecardTextItem).Font = objFontClone
							CType(obj, DataDynamics.ActiveReports.TextBox).Font = objFontClone
						End If

					End If
				End If
			Next

			'Display updated font in the Property Grid
			pgProperty.Refresh()

		Catch exp As Exception
			Throw New TPPScorecardsException(exp)
		End Try
	End Sub

	Private Sub dsgnAR_ContextMenuOpen(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.Design.Designer.ContextMenuOpenArgs) Handles dsgnAR.ContextMenuOpen

		'Cancel the Active Report context menu
		eArgs.Cancel = True
		' The built-in ActiveReports menu is always cancelled. This form's own menu is shown
		' only for section and control menus.
		Select Case eArgs.MenuType
			Case DataDynamics.ActiveReports.Design.ContextMenuTypes.Section, DataDynamics.ActiveReports.Design.ContextMenuTypes.Control
				mnuARControlPaste.Enabled = dsgnAR.QueryActionEnabled(DataDynamics.ActiveReports.Design.DesignerAction.Paste)
				mnuARControlCopy.Enabled = dsgnAR.QueryActionEnabled(DataDynamics.ActiveReports.Design.DesignerAction.Copy)
				mnuARControlCut.Enabled = dsgnAR.QueryActionEnabled(DataDynamics.ActiveReports.Design.DesignerAction.Cut)
				mnuARControlDelete.Enabled = dsgnAR.QueryActionEnabled(DataDynamics.ActiveReports.Design.DesignerAction.Delete)
				mnuARControlFront.Enabled = dsgnAR.QueryActionEnabled(DataDynamics.ActiveReports.Design.DesignerAction.BringToFront)
				mnuARControlBack.Enabled = dsgnAR.QueryActionEnabled(DataDynamics.ActiveReports.Design.DesignerAction.SendToBack)

				' Delete, the ordering items and their separators appear only on the control
				' menu, so a section menu offers only cut, copy and paste.
				mnuARControlDelete.Visible = (eArgs.MenuType = DataDynamics.ActiveReports.Design.ContextMenuTypes.Control)
				mnuARControlSep2.Visible = (eArgs.MenuType = DataDynamics.ActiveReports.Design.ContextMenuTypes.Control)
				mnuARControlSep1.Visible = (eArgs.MenuType = DataDynamics.ActiveReports.Design.ContextMenuTypes.Control)
				mnuARControlFront.Visible = (eArgs.MenuType = DataDynamics.ActiveReports.Design.ContextMenuTypes.Control)
				mnuARControlBack.Visible = (eArgs.MenuType = DataDynamics.ActiveReports.Design.ContextMenuTypes.Control)

				Dim screenPoint As System.Drawing.Point = New System.Drawing.Point(System.Windows.Forms.Cursor.Position.X, System.Windows.Forms.Cursor.Position.Y)

				screenPoint.Y -= dsgnAR.Top

				screenPoint.Y = screenPoint.Y - (Me.Height - Me.ClientSize.Height)
				screenPoint.X = screenPoint.X - (Me.Width - Me.ClientSize.Width)

				mnuARControl.Show(dsgnAR, screenPoint)

		End Select
	End Sub

	Private Sub dsgnAR_StatusChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dsgnAR.StatusChanged
		If Not m_bLoading Then
			SelectionChangedReportToolbar()
		End If
	End Sub

	Private Sub dsgnAR_SelectionChanged() Handles dsgnAR.SelectionChanged

		'Process selection changed logic only if form is not loading
		If Not m_bLoading Then

			Dim nCount, nBuffer As Integer
			Dim objParent As Object
			Dim bValidAR As Boolean
			Dim objActiveControl As DataDynamics.ActiveReports.ARControl
			Dim objScorecardBase As ScorecardBase
			Dim objARPic As DataDynamics.ActiveReports.Picture
			Dim objARRow As ScoreCardRow
			Dim szRowName As String
			Dim objARShape As DataDynamics.ActiveReports.Shape
			Dim objScorecardBox As ScorecardBox
			Dim objARLine As DataDynamics.ActiveReports.Line
			Dim objScorecardLine As ScorecardLine
			Dim objActiveReportsLogo As DataDynamics.ActiveReports.Picture
			Dim objScorecardLogo As ScorecardLogo
			Dim objScorecardTextItem As ScorecardTextItem
			Dim objReportTextbox As DataDynamics.ActiveReports.TextBox
			Dim objFont As Font

			'Determine the objects type to be placed on the designer
			'Making sure that only 1 ARObject is added at one time

			nCount = dsgnAR.Selection.Count()

			' Only a single selection can be a newly drawn control.
			If nCount = 1 Then
				'May have a valid ARControl type
				objParent = dsgnAR.Selection(0)

				If objParent.GetType.IsSubclassOf(GetType(DataDynamics.ActiveReports.ARControl)) Then
					objActiveControl = CType(objParent, DataDynamics.ActiveReports.ARControl)

					' A single selected control with no Tag is taken to be one the user has
					' just drawn with a toolbox tool. Controls built by BuildARFieldAdd always
					' carry their model in Tag, so they never pass this test.
					bValidAR = (objActiveControl.Tag Is Nothing OrElse objActiveControl.Tag.ToString.Length = 0)
				End If
			End If

			If bValidAR Then
				'Cause the ActiveReports designer in invalid state
				If objActiveControl.Left < 0 Then objActiveControl.Left = 0
				If objActiveControl.Top < 0 Then objActiveControl.Top = 0

				'Get the font associated with the toolbar
				Select Case Me.m_nScorecardItem

					' Only text items and rows take the toolbar font. For the other kinds,
					' objFont stays Nothing.
					Case GARMEREXScorecardObjects.Par, GARMEREXScorecardObjects.Hole, GARMEREXScorecardObjects.Player, GARMEREXScorecardObjects.Team, GARMEREXScorecardObjects.HCP, GARMEREXScorecardObjects.Statistic, GARMEREXScorecardObjects.Marker, GARMEREXScorecardObjects.Tee, GARMEREXScorecardObjects.Pace, GARMEREXScorecardObjects.TextItem
						'Setup code to get the font for this report part.
						'The font information will be taken from the toolbar font object and applied to the control in question
						objFont = GetFontFromToolbar()
				End Select

				Select Case Me.m_nScorecardItem
					Case GARMEREXScorecardObjects.Par, GARMEREXScorecardObjects.Hole, GARMEREXScorecardObjects.Player, GARMEREXScorecardObjects.Team, GARMEREXScorecardObjects.HCP, GARMEREXScorecardObjects.Statistic, GARMEREXScorecardObjects.Marker, GARMEREXScorecardObjects.Tee, GARMEREXScorecardObjects.Pace
						objARPic = CType(objActiveControl, DataDynamics.ActiveReports.Picture)

						'Do not know the scoreCardRow name yet, but need to dynamically create it.
						'Setup code to handle creating the row from the toolbar design object
						szRowName = String.Format("GARMEREX.TPP.Scorecards.Scorecard{0}", Me.m_nScorecardItem.ToString)

						' The class name comes from the enum member name. For example, Par
						' gives "GARMEREX.TPP.Scorecards.ScorecardPar". Renaming a row member
						' of GARMEREXScorecardObjects without a matching Scorecard class makes
						' GetType throw, because throwOnError is True. The ignoreCase flag
						' lets the namespace casing differ.
						objARRow = CType(System.Activator.CreateInstance(System.Type.GetType(szRowName, True, True)), ScoreCardRow)
						objScorecardBase = objARRow

						With objARRow
							.Top = objARPic.Top
							.Height = objARPic.Height
							.Font = objFont
							objARPic.Image = objARRow.DrawDesignerBitmap
						End With

					Case GARMEREXScorecardObjects.Box
						objScorecardBox = New ScorecardBox

						objARShape = CType(objActiveControl, DataDynamics.ActiveReports.Shape)

						objScorecardBase = CType(objScorecardBox, ScorecardBase)

						With objScorecardBox
							.Left = objARShape.Left
							.Top = objARShape.Top
							.Width = objARShape.Width
							.Height = objARShape.Height
							.LineColor = objARShape.Border.LeftColor
							.LineStyle = objARShape.Border.LeftStyle
							' Convert.ToInt16 rounds to the nearest whole number with ties to
							' even, so a weight of 1.5 becomes 2 and 2.5 becomes 2.
							.LineWidth = Convert.ToInt16(objARShape.LineWeight)

						End With

					Case GARMEREXScorecardObjects.Line

						objScorecardLine = New ScorecardLine

						objScorecardBase = CType(objScorecardLine, ScorecardBase)
						objARLine = CType(objActiveControl, DataDynamics.ActiveReports.Line)

						'Fix check to modify each line point to make sure that
						'they are not negative.
						'This does not seem to happen with the other fields.
						'Simple modification to their Left/Top members will do, but
						'the widt/height members are set on the form based on the inital mouse click
						'that is why they are not check

						With objARLine
							' A line is positioned by its end points, not by Left and Top, so
							' each coordinate is clamped to 0.
							If .X2 < 0 Then .X2 = 0
							If .Y2 < 0 Then .Y2 = 0
							If .X1 < 0 Then .X1 = 0
							If .Y1 < 0 Then .Y1 = 0
						End With

						With objScorecardLine
							.X1 = objARLine.X1
							.X2 = objARLine.X2
							.Y1 = objARLine.Y1
							.Y2 = objARLine.Y2
							.LineColor = objARLine.LineColor
							.LineStyle = objARLine.LineStyle
							.LineWidth = Convert.ToInt16(objARLine.LineWeight)
						End With

					Case GARMEREXScorecardObjects.Logo
						objScorecardLogo = New ScorecardLogo
						objActiveReportsLogo = CType(objActiveControl, DataDynamics.ActiveReports.Picture)
						objScorecardBase = CType(objScorecardLogo, ScorecardBase)

						'Now set the property values back to the original
						With objScorecardLogo
							.Width = objActiveReportsLogo.Width
							.Height = objActiveReportsLogo.Height
							.Top = objActiveReportsLogo.Top
							.Left = objActiveReportsLogo.Left
							.LineColor = objActiveReportsLogo.LineColor
							.LineColor = objActiveReportsLogo.LineColor
							.LineStyle = objActiveReportsLogo.LineStyle
							.LineWidth = Convert.ToInt16(objActiveReportsLogo.LineWeight)
							.SizeMode = objActiveReportsLogo.SizeMode
						End With

					Case GARMEREXScorecardObjects.TextItem
						objScorecardTextItem = New ScorecardTextItem
						objScorecardBase = CType(objScorecardTextItem, ScorecardBase)

						'Cast the object to a TextBox Object
						objReportTextbox = CType(objActiveControl, DataDynamics.ActiveReports.TextBox)

						'this is a hack to fix a goofy problem in the AR textbox return of its display.
						objReportTextbox.ForeColor = System.Drawing.Color.Black

						'Set the text in the Designer based on the name in the scorecard textitem
						objReportTextbox.Text = BuildFieldDisplayName(objScorecardTextItem)

						'Assign the report item tag the name of the object
						objReportTextbox.Tag = objScorecardTextItem

						'Assign  properties of the Model object View = the model
						With objScorecardTextItem
							.Left = objActiveControl.Left
							.Top = objActiveControl.Top
							.Width = objActiveControl.Width
							.Height = objActiveControl.Height
							.VerticalTextAlignment = objReportTextbox.VerticalAlignment
							.TextAlignment = objReportTextbox.Alignment
							.BackColor = objReportTextbox.BackColor

							' assign model font equal to te shared font
							.Font = objFont

							.ForeColor = objReportTextbox.ForeColor
							' The border color follows the black fore color set above, and the
							' border style starts as solid.
							.BorderColor = .ForeColor
							.LineStyle = DataDynamics.ActiveReports.Document.PenStyles.Solid
							.TextMethod = ScorecardTextMethod.None
							.TextStatic = Nothing

						End With 'of scorecardtextitem

						' assign view font equal to the shared font
						objReportTextbox.Font = objFont
				End Select 'of what object the user selected

				'Build the ARField
				objActiveControl.Name = BuildFieldName()
				' The name and Tag are set last. This links the model and the control both
				' ways and keeps later selection events from treating the control as new.
				objScorecardBase.ARName = objActiveControl.Name
				objActiveControl.Tag = objScorecardBase

				' Rows always span the full 10 inch print width starting at the left edge.
				If objScorecardBase.GetType.IsSubclassOf(GetType(ScoreCardRow)) Then
					objActiveControl.Left = 0
					objActiveControl.Width = dsgnAR.Report.PrintWidth
					dsgnAR.Refresh()
				End If

			Else

				'The object is not new so it must be cleaned up.  See if Tag is GARMEREX related object type and return it.
				For nBuffer = 0 To nCount - 1
					objParent = dsgnAR.Selection(nBuffer)

					If objParent.GetType.IsSubclassOf(GetType(DataDynamics.ActiveReports.ARControl)) Then
						objActiveControl = CType(objParent, DataDynamics.ActiveReports.ARControl)

						' A control whose Tag is a non-empty String, not a model, is rebuilt
						' from that string. GetGARMEREXField returns Nothing for a String Tag,
						' so such controls always go through the rebuild below.
						If Not objActiveControl.Tag Is Nothing AndAlso objActiveControl.Tag.GetType Is GetType(String) _
						 AndAlso objActiveControl.Tag.ToString.Length > 0 Then
							objScorecardBase = GetGARMEREXField(objActiveControl)

							If objScorecardBase Is Nothing Then
								'Set the GARMEREX tag type otherwise return object
								objScorecardBase = m_objScorecardType.GetScorecardBaseFromString(objActiveControl.Tag.ToString)

								'Assign back to the Tag Type
								objActiveControl.Tag = objScorecardBase

								'Set the new actice report name to make processing easier.
								objActiveControl.Name = BuildFieldName()
								objScorecardBase.ARName = objActiveControl.Name

								'Set the position to left/top when dealing with (Hole, Player, etc)

								Dim objType As System.Type = objScorecardBase.GetType

								' Single items take both Top and Left from the control.
								If objType.IsSubclassOf(GetType(ScorecardSingleItem)) Then
									Dim objSItem As ScorecardSingleItem = CType(objScorecardBase, ScorecardSingleItem)
									objSItem.Top = objActiveControl.Top
									objSItem.Left = objActiveControl.Left
								ElseIf objType.IsSubclassOf(GetType(ScoreCardRow)) Then
									'set only Top to avoid control snapping
									Dim objRow As ScoreCardRow = CType(objScorecardBase, ScoreCardRow)
									' Rows take only Top from the control.
									objRow.Top = objActiveControl.Top

									'Always set the left to be 0 because rows are always 100% of the documents width
									objActiveControl.Left = 0
								End If

								'Set the picture image
								If objScorecardBase.GetType.IsSubclassOf(GetType(ScoreCardRow)) Then
									CType(objActiveControl, DataDynamics.ActiveReports.Picture).Image = CType(objScorecardBase, ScoreCardRow).DrawDesignerBitmap
								End If
							End If
						End If
					End If
				Next
			End If

			'Set the ToolbarState
			SelectionChangedReportToolbar()

			'Call the Selection Changed Event on the Property Grid
			SelectionChangedPropertyGrid()

		End If

	End Sub

	Private Sub dsgnAR_LayoutChanged(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Design.LayoutChangedArgs) Handles dsgnAR.LayoutChanged

		Dim nCount, nBuffer As Integer
		Dim objBase As Object
		Dim bReDrawPicture As Boolean
		Dim objAR As DataDynamics.ActiveReports.ARControl
		Dim objARLine As DataDynamics.ActiveReports.Line
		Dim objScorecardBase As ScorecardBase

		Dim objScorecardLine As ScorecardLine
		Dim objScorecardBox As ScorecardBox
		Dim objScorecardTextItem As ScorecardTextItem
		Dim objScorecardLogo As ScorecardLogo
		Dim objScorecardRow As ScoreCardRow

		Try

			'Handle each event from the LayoutChanged event.  This will chnage the property gird and the
			'scorecard components for the form.  This is the core logic for the designer to work.
			If Not m_bLoading Then
				Select Case e.Type
					Case DataDynamics.ActiveReports.Design.LayoutChangeType.MoveEnd
						'Drag and Drop has just ended.  No event required here.

					Case DataDynamics.ActiveReports.Design.LayoutChangeType.ResizeEnd
						'Reszing of the method has just occured.  No event required here.

					Case DataDynamics.ActiveReports.Design.LayoutChangeType.Moving, DataDynamics.ActiveReports.Design.LayoutChangeType.Resizing
						'When objects are moving or resizing, the property page is not in sync with the report/active control object.

						'Setup a loop to handle moving/resizing of the objects

						'Get the count
						nCount = dsgnAR.Selection.Count()

						' The model is updated on every Moving and Resizing notification.
						' MoveEnd and ResizeEnd have nothing left to do.
						For nBuffer = 0 To nCount - 1
							objBase = dsgnAR.Selection(nBuffer)

							'Setup logic to handle based on object type.
							'Not find the object on the ActiveReport called objARField in the
							'Controls in the dsgnAR.Report.Section collection.  From there create a ScorecardTextItem
							'and compare objARField.Top to that item and transfer values.

							If objBase.GetType.IsSubclassOf(GetType(DataDynamics.ActiveReports.ARControl)) Then
								objAR = CType(objBase, DataDynamics.ActiveReports.ARControl)

								'Get the associated designable Scorecard
								objScorecardBase = GetGARMEREXField(objAR)

								'Now process the line move code
								If objScorecardBase.GetType Is GetType(ScorecardLine) Then

									objARLine = CType(objAR, DataDynamics.ActiveReports.Line)
									objScorecardLine = CType(objScorecardBase, ScorecardLine)

									'Now fix line interference
									With objARLine
										' Negative end points are clamped to 0 before they are
										' copied into the line model.
										If .X2 < 0 Then .X2 = 0
										If .Y2 < 0 Then .Y2 = 0
										If .X1 < 0 Then .X1 = 0
										If .Y1 < 0 Then .Y1 = 0

										objScorecardLine.X2 = .X2
										objScorecardLine.Y2 = .Y2
										objScorecardLine.X1 = .X1
										objScorecardLine.Y1 = .Y1
									End With

								Else
									'Commonize updating of the top/consider rows
									If objAR.Left < 0 Then objAR.Left = 0
									If objAR.Top < 0 Then objAR.Top = 0

									If objScorecardBase.GetType Is GetType(ScorecardBox) Then
										'This is a scorecard symbol setup the logic for it here.
										objScorecardBox = CType(objScorecardBase, ScorecardBox)
										With objScorecardBox
											.Left = objAR.Left
											.Top = objAR.Top
											.Height = objAR.Height
											.Width = objAR.Width
										End With

									ElseIf objScorecardBase.GetType Is GetType(ScorecardTextItem) Then

										objScorecardTextItem = CType(objScorecardBase, ScorecardTextItem)
										With objScorecardTextItem
											.Left = objAR.Left
											.Top = objAR.Top
											.Height = objAR.Height
											.Width = objAR.Width
										End With

									ElseIf objScorecardBase.GetType Is GetType(ScorecardLogo) Then

										objScorecardLogo = CType(objScorecardBase, ScorecardLogo)

										With objScorecardLogo
											.Left = objAR.Left
											.Top = objAR.Top
											.Height = objAR.Height
											.Width = objAR.Width
										End With

									Else
										' SCORECARD ROWS HERE

										'this is a scorecard row
										objScorecardRow = CType(objScorecardBase, ScoreCardRow)

										'Work on the line movement first
										objScorecardRow.Top = objAR.Top
										objAR.Left = 0
										objAR.Width = dsgnAR.Report.PrintWidth
										' A row's bitmap depends on its height, not its
										' position, so it is redrawn only when the height
										' changes.
										If objScorecardRow.Height <> objAR.Height Then
											objScorecardRow.Height = objAR.Height
											CType(objAR, DataDynamics.ActiveReports.Picture).Image = objScorecardRow.DrawDesignerBitmap
										End If

										' The designer is refreshed once after the loop, not
										' once per row.
										bReDrawPicture = True

									End If

								End If

							End If
						Next

					' The section height is fixed. Any user resize is snapped back to
					' m_sSectionHeight.
					Case DataDynamics.ActiveReports.Design.LayoutChangeType.Section
						'Sync the scorecard object with the form
						dsgnAR.Report.Sections(0).Height = m_sSectionHeight

					' The print width is restored to 10 inches so the rows stretched to it
					' still match the page.
					Case DataDynamics.ActiveReports.Design.LayoutChangeType.Size
						'Send the user to fix line problem
						dsgnAR.Report.PrintWidth = 10!

				End Select

				'Refresh the PropertyGrid
				pgProperty.Refresh()

				If bReDrawPicture Then
					dsgnAR.Refresh()
				End If

				'Make the toolbar point return
				ClearARToolbar()
				' After any layout change the toolbox shows the Pointer again, so each tool
				' selection places one control.
				tbbPointer.Pushed = True
			End If

		Catch exp As Exception
			Throw New TPPScorecardsException(exp)
		End Try

	End Sub

#Region " Form Level Events "

	''' <summary>
	''' Cancels the close when the user chose Cancel in the save prompt.
	''' </summary>
	Private Sub frmReportDesigner_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		e.Cancel = Not ExitWithoutSaving()
	End Sub

	Private Sub frmReportDesigner_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		PopulateGARMEREXComboBoxFonts(cboFont)
		PopulateGARMEREXComboBoxFontSizes(cboSize)

		dsgnAR.Focus()

		If Me.WindowState = FormWindowState.Normal Then
			Dim rect As Rectangle = Screen.PrimaryScreen.WorkingArea
			' Leaves a 15 pixel margin on every side. For example, a 1920x1040 working area at
			' (0,0) gives a 1890x1010 form at (15,15). This is skipped unless the form starts
			' in the Normal state.
			Me.Size = New Size(rect.Width - 30, rect.Height - 30)
			Me.Location = New System.Drawing.Point(rect.Left + 15, rect.Top + 15)
		End If

	End Sub

	''' <summary>
	''' When the form is shown as a dialog, setting DialogResult closes it. Closing then sees OK
	''' and does not ask again. A failed save leaves the form open.
	''' </summary>
	Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
		If SaveReport() = True Then
			Me.DialogResult = System.Windows.Forms.DialogResult.OK
		End If
	End Sub

	''' <summary>
	''' Close goes through Closing, which asks to save when the report is dirty.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

#End Region

#Region " Context Menu Events "

	Private Sub mnuARControlCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuARControlCopy.Click
		dsgnAR.ExecuteAction(DataDynamics.ActiveReports.Design.DesignerAction.Copy)
	End Sub

	Private Sub mnuARControlCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuARControlCut.Click
		dsgnAR.ExecuteAction(DataDynamics.ActiveReports.Design.DesignerAction.Cut)
	End Sub

	Private Sub mnuARControlPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuARControlPaste.Click
		dsgnAR.ExecuteAction(DataDynamics.ActiveReports.Design.DesignerAction.Paste)
	End Sub

	Private Sub mnuARControlDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuARControlDelete.Click
		dsgnAR.ExecuteAction(DataDynamics.ActiveReports.Design.DesignerAction.Delete)
	End Sub

	Private Sub mnuARControlFront_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuARControlFront.Click
		dsgnAR.ExecuteAction(DataDynamics.ActiveReports.Design.DesignerAction.BringToFront)
	End Sub

	Private Sub mnuARControlBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuARControlBack.Click
		dsgnAR.ExecuteAction(DataDynamics.ActiveReports.Design.DesignerAction.SendToBack)
	End Sub

#End Region

#End Region

End Class
