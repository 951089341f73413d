Imports System.ComponentModel
Imports System.Runtime.Serialization

''' <summary>
''' A text field whose content comes from FieldSubType: date, time, page number, page count, row
''' count or application title.
''' </summary>
<Serializable(), _
DefaultPropertyAttribute("FieldSubType")> _
Public Class CFieldSpecialty
	Inherits CFieldText

#Region " Enums "

#End Region

#Region " Member Variables "

	Private m_nFieldSubType As ReportFieldSubTypes
	Private m_nRowCount As Integer

#End Region

#Region " Constructors "

	''' <summary>
	''' Defaults to the CurrentDate sub type with the font from CreateFont.
	''' </summary>
	Public Sub New(ByVal Section As CSection)
		Me.New(Section, ReportFieldSubTypes.CurrentDate, CreateFont)
	End Sub

	Public Sub New(ByVal Section As CSection, ByVal FieldSubType As ReportFieldSubTypes)
		Me.New(Section, FieldSubType, CreateFont)
	End Sub

	Public Sub New(ByVal Section As CSection, ByVal FieldSubType As ReportFieldSubTypes, ByVal Font As Font)

		' Call the base class constructor
		MyBase.New(Section)

		' Set member values
		Me.m_nFieldSubType = FieldSubType
		' Set through the Font property, so its read-only check needs Parent.Parent to be
		' reachable during construction.
		Me.Font = Font

		' Set member variables that will be stored in the database
		Me.SetFieldType(ReportFieldTypes.Specialty)

	End Sub

#End Region

#Region " Properties "

	<CategoryAttribute("(Type)"), _
	TypeConverterAttribute(GetType(GARMEREX.Infrastructure.Utilities.GARMEREXEnumAlphabeticalConverter))> _
	Public Property FieldSubType() As ReportFieldSubTypes
		Get
			Return Me.m_nFieldSubType
		End Get
		Set(ByVal Value As ReportFieldSubTypes)

			' Check for read only mode
			If Parent.Parent.ReadOnly = True Then
				Exit Property
			End If

			Me.m_nFieldSubType = Value

		End Set
	End Property

#End Region

#Region " Public Methods "

#End Region

#Region " Protected Methods "

	Protected Overrides Function GetUpdateCommand() As System.Data.OleDb.OleDbCommand

		Dim objCommand As System.Data.OleDb.OleDbCommand

		' Get the base class update command
		objCommand = MyBase.GetUpdateCommand

		With objCommand

			' Set the update command parameter value
			.Parameters.Item("nFieldSubType").Value = Me.m_nFieldSubType

		End With

		Return objCommand

	End Function

	''' <summary>
	''' FieldSubType is cast without a null fallback, so a DBNull in that column surfaces as
	''' ReportEngineException.
	''' </summary>
	Protected Friend Overrides Sub LoadData(ByVal dr As DataRow)

		Dim objColumns As DataColumnCollection

		Try

			' Load the base class data
			MyBase.LoadData(dr)

			' Initialize variables
			objColumns = dr.Table.Columns

			' Check for the sub type column
			If objColumns.Contains("FieldSubType") = True Then

				' Set the sub type
				Me.m_nFieldSubType = CType(dr.Item("FieldSubType"), ReportFieldSubTypes)

			End If

		Catch objException As Exception
			Throw New ReportEngineException(objException)
		End Try

	End Sub

	''' <summary>
	''' Must be set before SetupARField for TotalRows fields. Otherwise the text shows 0.
	''' </summary>
	Friend WriteOnly Property RowCount() As Integer
		Set(ByVal Value As Integer)
			Me.m_nRowCount = Value
		End Set
	End Property

	''' <summary>
	''' Implements the base class SetupARField method
	''' </summary>
	Protected Overrides Sub SetupARField(ByVal objARField As DataDynamics.ActiveReports.ARControl)

		' Initialize variables
		Dim objTextBox As DataDynamics.ActiveReports.TextBox = _
			CType(objARField, DataDynamics.ActiveReports.TextBox)

		' Call the base class method
		MyBase.SetupARField(objARField)

		' The control was cast to TextBox before the base call, so any other control type throws
		' InvalidCastException rather than being set up.
		With objTextBox

			' Setup the text based on field sub type
			Select Case Me.m_nFieldSubType

				Case ReportFieldSubTypes.ApplicationTitle
					.Text = Me.Parent.Parent.Parent.Parent.ApplicationName

				Case ReportFieldSubTypes.CurrentDate
					' Dates and times are taken when the control is set up, not when each page
					' prints, and use the current culture's short formats.
					.Text = Date.Now.ToShortDateString

				Case ReportFieldSubTypes.CurrentDateAndTime
					' Date.Now is read twice, so the date and time parts come from two separate
					' reads.
					.Text = Date.Now.ToShortDateString & " " & _
						Date.Now.ToShortTimeString

				Case ReportFieldSubTypes.CurrentTime
					.Text = Date.Now.ToShortTimeString

				Case ReportFieldSubTypes.PageNumber
					' A running page count across the whole report gives the current page number.
					' The "#####" text is only a placeholder for the summary value.
					.SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
					.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
					.SummaryFunc = DataDynamics.ActiveReports.SummaryFunc.Count
					.SummaryGroup = "PageHeader"
					.Text = "#####"

				Case ReportFieldSubTypes.PageNumberTotal
					.SummaryType = DataDynamics.ActiveReports.SummaryType.PageCount
					' With no running summary, the page count gives the total number of pages.
					.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.None
					.SummaryFunc = DataDynamics.ActiveReports.SummaryFunc.Count
					.Text = "#####"

				Case ReportFieldSubTypes.TotalRows
					.Text = Me.m_nRowCount.ToString

			End Select

		End With

	End Sub

	Public Overrides Sub GetObjectData( _
		ByVal info As System.Runtime.Serialization.SerializationInfo, _
		ByVal context As System.Runtime.Serialization.StreamingContext)

		With info

			' Serialize member variables
			.AddValue("FieldSubType", Me.m_nFieldSubType, GetType(ReportFieldSubTypes))

		End With

		' Call the base class member
		MyBase.GetObjectData(info, context)

	End Sub

#End Region

#Region " Private Methods "

	Protected Sub New( _
	ByVal Info As SerializationInfo, _
	ByVal Context As StreamingContext)

		' Call the base class constructor
		MyBase.New(Info, Context)

		' Deserialize member variables
		With Info
			' The key must match the one written in GetObjectData. The value is read as Int32 and
			' cast back to the enum.
			Me.m_nFieldSubType = CType(.GetInt32("FieldSubType"), ReportFieldSubTypes)
		End With

	End Sub

#End Region

End Class
