' Presents up to four optional label and text-box pairs whose visibility and captions come from
' global preferences, and relays any edit in them as one Change event. SetupOptional reads the
' preferences and stacks the visible rows from the top, while SetupSizes lays out widths from
' LabelWidth and the control's current width. The height stays fixed at 80 on every resize. Fields
' are addressed as 1 to 4, either through the numbered properties or through the indexed ones.
Option Explicit On
Option Strict On

Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Controls

Public Class ctlPlayerOptional
	Inherits System.Windows.Forms.UserControl

#Region " Code Added by Component Designer "
	Public Sub New()
		MyBase.New()

		'This call is required by the Component Designer.
		InitializeComponent()
        GARMEREX.Infrastructure.Utilities.Controls.RightAlignFixLabels(Me)
	End Sub
#End Region

#Region " Non-Generated Designer Code "
	''' <summary>
	''' Setting Height to 80 here raises SizeChanged again only when the height differs, so the
	''' handler re-enters at most once, and then every resize also re-lays out the widths.
	''' </summary>
	Private Sub ctlPlayerOptional_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
		Me.Height = 80
		SetupSizes()
	End Sub
#End Region

#Region " Event Handlers "
	''' <summary>
	''' One handler serves all four text boxes, so the parent gets a Change for each edit in any
	''' field but cannot tell from the event which field changed.
	''' </summary>
	Private Sub TextboxChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
			Handles txtOptional1.TextChanged, _
					txtOptional2.TextChanged, _
					txtOptional3.TextChanged, _
					txtOptional4.TextChanged

		' Pass along a change event to the parent
		RaiseEvent Change(Me, e)
	End Sub

	''' <summary>
	''' Copies the Enabled state to every child control so the fields follow the container.
	''' </summary>
	Private Sub ctlPlayerOptional_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.EnabledChanged
		Dim ctl As Control
		For Each ctl In Me.Controls
			ctl.Enabled = Me.Enabled
		Next
	End Sub
#End Region

#Region " Properties "
	''' <summary>
	''' Setting the width re-lays out the children at once, so callers need not call anything else
	''' afterwards.
	''' </summary>
	Public Property LabelWidth() As Integer
		Get
			Return m_nLabelWidth
		End Get
		Set(ByVal Value As Integer)
			m_nLabelWidth = Value
			SetupSizes()
		End Set
	End Property

	Public Property LabelField1() As String
		Get
			Return lblOptional1.Text
		End Get
		Set(ByVal Value As String)
			lblOptional1.Text = Value
		End Set
	End Property
	Public Property LabelField2() As String
		Get
			Return lblOptional2.Text
		End Get
		Set(ByVal Value As String)
			lblOptional2.Text = Value
		End Set
	End Property
	Public Property LabelField3() As String
		Get
			Return lblOptional3.Text
		End Get
		Set(ByVal Value As String)
			lblOptional3.Text = Value
		End Set
	End Property
	Public Property LabelField4() As String
		Get
			Return lblOptional4.Text
		End Get
		Set(ByVal Value As String)
			lblOptional4.Text = Value
		End Set
	End Property

	Public Property TextField1() As String
		Get
			Return txtOptional1.Text
		End Get
		Set(ByVal Value As String)
			txtOptional1.Text = Value
		End Set
	End Property
	Public Property TextField2() As String
		Get
			Return txtOptional2.Text
		End Get
		Set(ByVal Value As String)
			txtOptional2.Text = Value
		End Set
	End Property
	Public Property TextField3() As String
		Get
			Return txtOptional3.Text
		End Get
		Set(ByVal Value As String)
			txtOptional3.Text = Value
		End Set
	End Property
	Public Property TextField4() As String
		Get
			Return txtOptional4.Text
		End Get
		Set(ByVal Value As String)
			txtOptional4.Text = Value
		End Set
	End Property


	''' <summary>
	''' This is the default property, so the control can be indexed directly. Indexes outside 1 to 4
	''' make Get return Nothing and make Set do nothing.
	''' </summary>
	Public Default Property OptionalFieldLabel(ByVal nField As Integer) As String
		Get
			Select Case nField
				Case 1
					Return lblOptional1.Text
				Case 2
					Return lblOptional2.Text
				Case 3
					Return lblOptional3.Text
				Case 4
					Return lblOptional4.Text
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case nField
				Case 1
					lblOptional1.Text = Value
				Case 2
					lblOptional2.Text = Value
				Case 3
					lblOptional3.Text = Value
				Case 4
					lblOptional4.Text = Value
			End Select
		End Set
	End Property

	''' <summary>
	''' Follows the same numbering and out-of-range behaviour as the label indexer, but reads and
	''' writes the text boxes.
	''' </summary>
	Public Property OptionalField(ByVal nField As Integer) As String
		Get
			Select Case nField
				Case 1
					Return txtOptional1.Text
				Case 2
					Return txtOptional2.Text
				Case 3
					Return txtOptional3.Text
				Case 4
					Return txtOptional4.Text
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case nField
				Case 1
					txtOptional1.Text = Value
				Case 2
					txtOptional2.Text = Value
				Case 3
					txtOptional3.Text = Value
				Case 4
					txtOptional4.Text = Value
			End Select
		End Set
	End Property

#End Region

#Region " Events "
	Public Event Change(ByVal sender As System.Object, ByVal e As System.EventArgs)
#End Region

#Region " Private Methods "
	''' <summary>
	''' Every Label child gets the label width, even hidden ones. Each text box starts where the
	''' labels end and fills the rest, so with Width 300 and LabelWidth 100 a text box gets Left 100
	''' and Width 200. If the label width is not less than the control's width, the text box keeps
	''' its old width.
	''' </summary>
	Private Sub SetupSizes()
		' Setup the common for the all of the fields
		Dim ctl As Control
		For Each ctl In Me.Controls
			If TypeOf ctl Is Label Then
				ctl.Width = m_nLabelWidth
			ElseIf TypeOf ctl Is GARMEREXTextbox Then
				Dim nTextWidth As Integer = Me.Width - m_nLabelWidth
				ctl.Left = m_nLabelWidth
				If nTextWidth > 0 Then
					ctl.Width = nTextWidth
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Empties only the text boxes; the captions set by SetupOptional remain.
	''' </summary>
	Public Sub Clear()
		Dim ctl As Control
		For Each ctl In Me.Controls
			If TypeOf ctl Is GARMEREXTextbox Then
				Dim txt As GARMEREXTextbox = CType(ctl, GARMEREXTextbox)
				txt.Text = Nothing
			End If
		Next
	End Sub

	''' <summary>
	''' Builds enum member names such as "OptionalUse2"; Enum.Parse throws if the enums lack that
	''' member, so nItem must match a defined preference.
	''' </summary>
	Private Sub SetupOptionalItem(ByVal nItem As Integer, ByVal lbl As Label, _
			ByVal txt As GARMEREXTextbox, ByRef nTop As Integer)
		Dim sOptionalUsePreference As String = String.Format("OptionalUse{0}", nItem)
		Dim sOptionalDescriptionPreference As String = String.Format("OptionalDescription{0}", nItem)

		Dim nOptionalUsePreference As TPPGlobalBooleanPreferences = CType([Enum].Parse(GetType(TPPGlobalBooleanPreferences), sOptionalUsePreference), TPPGlobalBooleanPreferences)
		Dim nOptionalDescriptionPreference As TPPGlobalStringPreferences = CType([Enum].Parse(GetType(TPPGlobalStringPreferences), sOptionalDescriptionPreference), TPPGlobalStringPreferences)

		Dim bOptional As Boolean = TPPGlobalPreferences.PreferenceGlobal(nOptionalUsePreference, False)
		lbl.Visible = bOptional
		txt.Visible = bOptional
		If bOptional Then
			lbl.Text = String.Format("{0}:", TPPGlobalPreferences.PreferenceGlobal(nOptionalDescriptionPreference))
			lbl.Top = nTop
			txt.Top = nTop
			' Hidden items do not advance nTop, so visible rows stack without gaps: with items 1
			' and 3 shown and text boxes 20 high, they sit at 0 and 20 and nTop ends at 40.
			nTop += txt.Height
		End If
	End Sub

	Public Function SetupOptional() As Boolean
		Dim nTop As Integer = 0
		SetupOptionalItem(1, lblOptional1, txtOptional1, nTop)
		SetupOptionalItem(2, lblOptional2, txtOptional2, nTop)
		SetupOptionalItem(3, lblOptional3, txtOptional3, nTop)
		SetupOptionalItem(4, lblOptional4, txtOptional4, nTop)

		' True means at least one field was shown and took up height, which lets the caller decide
		' whether to display the control.
		Return (nTop > 0)
	End Function
#End Region

#Region " Private Data "
	''' <summary>
	''' Stays 0 until LabelWidth is set, in which case labels are zero-width and text boxes span the
	''' whole control.
	''' </summary>
	Private m_nLabelWidth As Integer
#End Region

End Class
