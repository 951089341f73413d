Imports System.ComponentModel
Imports c1.Win.C1FlexGrid
Imports system.data.OleDb
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Design
Imports DataDynamics.ActiveReports.Document
Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports GARMEREX.Infrastructure.Utilities.Forms

''' <summary>
''' One report group record. It needs its engine for the connection string and for looking up parent
''' groups. Its reports and fields are created on first use and released in Dispose.
''' </summary>
Public Class CReportGroup
	Implements IDisposable
	'***************************************************************
	'Date Created: 3/19/03 
	'FileName: CReportGroup.cls
	'Object added to GARMEREX.Infrastructure.Reports
	'Used by: CReportEngine 

	'Us this class as a skeleton to add basic properies.
	'This class is the child of an CReportEngine class
	'This class is the parent of CReport
	'This object represents a Report Group record from the 
	'Report database. 

	Private m_objEngine As CReportEngine 'handle to our parent object

	Private m_nID As Integer
	Private m_nSort As Integer
	Private m_nIDParent As Integer

	Private m_szName As String
	Private m_szFrom As String
	Private m_szOptionForm As String 'name of the form which displays options for reports in this group
	Private m_szOptionalCondition As String 'an optional criteria.  If entered, it will be displayed to the user as a checkbox that will add to the users criteria
	Private m_szOptionFormNamespace As String

	Private m_bCustom As Boolean
	Private m_bDataTable As Boolean 'true if pre-computed view exists

	Private m_bLoadAll As Boolean

	'here are our children we create
	Private m_objReports As CReports
	Private m_objAvailableFields As CAvailableFields

	'***RDCOM***
	Private m_bFixedPaperSize As Boolean
	Private m_sFixedPaperWidth As Single
	Private m_sFixedPaperHeight As Single
	'***RDCOM***

	Private m_bUseDistinct As Boolean = True
	''' <summary>
	''' These defaults hold only until LoadValues overwrites them.
	''' </summary>
	Private m_nPreviewRows As Integer = 100
	Private m_nPreviewRowsChange As Integer = 100

	''' <summary>
	''' Add the reference to our parent
	''' </summary>
	''' <param name="obj"></param>
	''' <remarks></remarks>
	Friend Sub SetParent(ByVal obj As CReportEngine)
		m_objEngine = obj
	End Sub
	''' <summary>
	''' Provide a property for our parent object
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public Function Parent() As CReportEngine
		Return m_objEngine
	End Function
	''' <summary>
	''' The constructor takes a mandatory object of our parent object
	''' </summary>
	''' <param name="obj"></param>
	''' <remarks></remarks>
	Friend Sub New(ByVal obj As CReportEngine)
		m_objEngine = obj
	End Sub
	''' <summary>
	''' Clean up our children
	''' </summary>
	''' <remarks></remarks>
	Friend Sub Dispose() Implements IDisposable.Dispose
		' After this the group has no engine. FullName, DesignReport and the Get methods all read
		' it, so they must not be called after Dispose.
		m_objEngine = Nothing
		If Not m_objReports Is Nothing Then
			m_objReports.Dispose()
		End If
		m_objReports = Nothing
		If Not m_objAvailableFields Is Nothing Then
			m_objAvailableFields.Dispose()
		End If
		m_objAvailableFields = Nothing
	End Sub

	Friend Property LoadAll() As Boolean
		Get
			Return m_bLoadAll
		End Get
		Set(ByVal Value As Boolean)
			m_bLoadAll = Value
		End Set
	End Property
	Friend Property ID() As Integer
		Get
			Return m_nID
		End Get
		Set(ByVal Value As Integer)
			' ID and ReportGroupID share m_nID, which is the group ID sent to every stored
			' procedure call in this class.
			m_nID = Value
		End Set
	End Property
	
	'*******************Control all public properties of the Class here*********************
	'***RDCOM***
	Public ReadOnly Property FixedPaperSize() As Boolean
		Get
			Return m_bFixedPaperSize
		End Get
	End Property
	Public ReadOnly Property FixedPaperWidth() As Single
		Get
			Return m_sFixedPaperWidth
		End Get
	End Property
	Public ReadOnly Property FixedPaperHeight() As Single
		Get
			Return m_sFixedPaperHeight
		End Get
	End Property
	'***RDCOM***
	Public ReadOnly Property ReportGroupID() As Integer
		Get
			Return m_nID
		End Get
	End Property
	Public ReadOnly Property SortOrder() As Integer
		Get
			Return m_nSort
		End Get
	End Property
	Public ReadOnly Property Name() As String
		Get
			Return m_szName
		End Get
	End Property
	Public ReadOnly Property OptionForm() As String
		Get
			Return m_szOptionForm
		End Get
	End Property
	Public ReadOnly Property OptionFormNamespace() As String
		Get
			Return m_szOptionFormNamespace
		End Get
	End Property
	''' <summary>
	''' this is the base "from" used by all reports in this report group.  
	''' For example there may be three tables: employee, staff, and labor.  
	''' From would read "from employee inner join staff on (employee.ePrimaryID = staff.ePrimaryID) inner join labor on (work.nEID,nLaborID = labor.nEID,nLaborID)"
	''' </summary>
	''' <value>The base of the from clause used for all reports for this type of report</value>
	Public ReadOnly Property FromClause() As String
		Get
			Return m_szFrom
		End Get
	End Property
	
	Public ReadOnly Property CustomAllowed() As Boolean
		Get
			Return m_bCustom
		End Get
	End Property
	Public ReadOnly Property DataTable() As Boolean
		Get
			Return m_bDataTable
		End Get
	End Property
	Public ReadOnly Property ReportGroupIDParent() As Integer
		Get
			Return m_nIDParent
		End Get
	End Property
	Public ReadOnly Property OptionalCondition() As String
		Get
			Return m_szOptionalCondition
		End Get
	End Property
	Public ReadOnly Property FullName() As String
		Get
			Dim obj As CReportGroup = Me
			Dim strBuild As New System.Text.StringBuilder()
			strBuild.Append(obj.Name)
			' Walks up the parent chain until it reaches a group whose parent ID is 0. Every
			' parent ID on the way must be found in the engine's group list, and the chain must
			' end at 0. For example, "Hours" under "Labor" (parent 0) gives "Labor - Hours".
			Do Until obj.ReportGroupIDParent = 0
				obj = Me.m_objEngine.ReportGroups.Find(obj.ReportGroupIDParent)
				' The separator is inserted before the name, so at position 0 the name ends up
				' ahead of it.
				strBuild.Insert(0, " - ")
				strBuild.Insert(0, obj.Name)
			Loop
			Return strBuild.ToString
		End Get
	End Property
	Public ReadOnly Property UseDistinct() As Boolean
		Get
			Return m_bUseDistinct
		End Get
	End Property
	Public ReadOnly Property PreviewRows() As Integer
		Get
			Return m_nPreviewRows
		End Get
	End Property
	Public ReadOnly Property PreviewRowsChange() As Integer
		Get
			Return m_nPreviewRowsChange
		End Get
	End Property
	''' <summary>
	''' Load up this class with values from the style table.
	''' </summary>
	''' <param name="nID">Row</param>
	''' <remarks></remarks>
	Friend Sub LoadValues(ByVal nID As Integer, ByVal szName As String, ByVal szFromClause As String, ByVal szOptionForm As String, ByVal nSortOrder As Integer, ByVal bCustomAllowed As Boolean, ByVal nReportGroupIDParent As Integer, ByVal szOptionalCondition As String, ByVal szOptionFormNamespace As String, ByVal bDataTable As Boolean, ByVal bLoadAll As Boolean, ByVal bFixedPaperSize As Boolean, ByVal sFixedWidth As Single, ByVal sFixedHeight As Single, ByVal bUseDistinct As Boolean, ByVal nPreviewRows As Integer, ByVal nPreviewRowsChange As Integer)

		m_nID = nID

		m_szName = szName

		m_szFrom = szFromClause

		m_szOptionForm = szOptionForm

		m_nSort = nSortOrder
		
		m_bCustom = bCustomAllowed
		
		m_nIDParent = nReportGroupIDParent

		m_szOptionalCondition = szOptionalCondition

		m_szOptionFormNamespace = szOptionFormNamespace

		m_bDataTable = bDataTable

		m_bLoadAll = bLoadAll

		'***RDCOM***

		m_bFixedPaperSize = bFixedPaperSize
		' The signature takes width before height; each value still goes to its own field.
		m_sFixedPaperHeight = sFixedHeight
		m_sFixedPaperWidth = sFixedWidth

		m_bUseDistinct = bUseDistinct
		m_nPreviewRows = nPreviewRows
		m_nPreviewRowsChange = nPreviewRowsChange
	End Sub

	Friend Function GetJoinFields() As System.Data.DataTable
		Dim objCommand As New OleDbCommand("ReportGroupJoinList")
		' nGroupID is this group's ID, so LoadValues or ID must have set it before any of these
		' queries run.
		objCommand.Parameters.Add("nGroupID", m_nID)
		Dim dsData As System.Data.DataSet = ExecuteStoredProcWithQuery(objCommand, Me.m_objEngine.ReportDatabaseConnectionString)
		' Returns the first table of the result. When the procedure returns no table, the function
		' returns Nothing, so callers must check for it.
		If dsData.Tables.Count > 0 Then
			Return dsData.Tables(0)
		End If
		' Reached only when no table came back; when a table is returned, its DataSet is left as
		' is.
		dsData.Dispose()
		dsData = Nothing
	End Function '*****************************************************************************

	Friend Function GetParameters() As System.Data.DataTable
		Dim objCommand As New OleDbCommand("ReportGroupParameterList")
		objCommand.Parameters.Add("nGroupID", m_nID)
		Dim dsData As System.Data.DataSet = ExecuteStoredProcWithQuery(objCommand, Me.m_objEngine.ReportDatabaseConnectionString)
		' Same pattern as GetJoinFields: Nothing when the procedure returns no table.
		If dsData.Tables.Count > 0 Then
			Return dsData.Tables(0)
		End If
		dsData.Dispose()
		dsData = Nothing
	End Function '*****************************************************************************

	Friend Function GetPivotTablesToBeMade() As System.Data.DataTable
		Dim objCommand As New OleDbCommand("ReportGroupPivotTableFromQuery")
		objCommand.Parameters.Add("nGroupID", m_nID)
		Dim dsData As System.Data.DataSet = ExecuteStoredProcWithQuery(objCommand, Me.m_objEngine.ReportDatabaseConnectionString)
		' Same pattern as GetJoinFields: Nothing when the procedure returns no table.
		If dsData.Tables.Count > 0 Then
			Return dsData.Tables(0)
		End If
		dsData.Dispose()
		dsData = Nothing
	End Function '*****************************************************************************

	Friend Function GetPivotTableFields() As System.Data.DataTable
		Dim objCommand As New OleDbCommand("ReportGroupPivotTable")
		objCommand.Parameters.Add("nGroupID", m_nID)
		Dim dsData As System.Data.DataSet = ExecuteStoredProcWithQuery(objCommand, Me.m_objEngine.ReportDatabaseConnectionString)
		' Same pattern as GetJoinFields: Nothing when the procedure returns no table.
		If dsData.Tables.Count > 0 Then
			Return dsData.Tables(0)
		End If
		dsData.Dispose()
		dsData = Nothing
	End Function '*****************************************************************************
	'************************Add Get and Set Methods for each member varible*********************

	Public Function Reports() As CReports
		' Created on first use and kept until Dispose, which sets it back to Nothing; a later call
		' builds a fresh collection.
		If m_objReports Is Nothing Then
			m_objReports = New CReports(Me)
		End If

		Return m_objReports
	End Function
	''' <summary>
	''' Return an instance of the Available fields object used in reports of this type
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public Function AvailableFields() As CAvailableFields
		' Created on first use and kept until Dispose, like Reports.
		If m_objAvailableFields Is Nothing Then
			m_objAvailableFields = New CAvailableFields(Me)
		End If
		Return m_objAvailableFields
	End Function
	''' <summary>
	''' return what is shown in the designer we create
	''' </summary>
	''' <value></value>
	''' <remarks></remarks>
	Public Function DesignReport() As CReport
		Dim bReturn As CReport
		Dim szName As String

		szName = ReportGetName(m_nID, Nothing, m_objEngine.ReportDatabaseConnectionString)
		' A null or empty name ends here, and the method returns Nothing without opening the
		' designer.
		If Not szName Is Nothing AndAlso szName.Length > 0 Then
			SetWaitCursor(True)

			Dim objReport As CReport
			Dim frmOptions As frmReportDesigner
			Dim enuReturn As DialogResult

			objReport = New CReport(Me)
			objReport.Name = szName

			frmOptions = New frmReportDesigner(objReport)

			' The wait cursor covers only building the report and the designer form. It is cleared
			' before the modal dialog is shown.
			SetWaitCursor(False)

			enuReturn = SetupModalDialog(frmOptions, True, Nothing)

			' Only an OK result hands back the new report; any other result returns Nothing.
			If enuReturn = DialogResult.OK Then
				Return objReport
			End If
		End If
		Return bReturn
	End Function

End Class
