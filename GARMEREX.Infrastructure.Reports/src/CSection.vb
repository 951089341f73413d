Imports System.Runtime.InteropServices
Imports System.Text
Imports System.ComponentModel
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports System.Data.OleDb

<DefaultPropertyAttribute("Height")> Public Class CSection
    Inherits GARMEREXIntelligentNameTypeDescriptor
    Implements IDisposable, ICloneable
    ' Properties
    Private m_szARName As String
    Friend Property ARName() As String
        Get
            Return m_szARName
        End Get
        Set(ByVal value As String)
            m_szARName = value
        End Set
    End Property
    Private m_objParent As CReport                      ' Parent Object
    Friend ReadOnly Property ReportGroup() As CReportGroup
        Get
            Return m_objParent.Parent
        End Get
    End Property
    Friend Sub SetParent(ByVal obj As CReport)
        m_objParent = obj
    End Sub
    Public Function Parent() As CReport
        Return m_objParent
    End Function

    ''' <summary>
    ''' Field initializers set the general defaults: height 0.5, visible, can grow, can shrink,
    ''' transparent back color. This Select overrides them per type. GroupHeader is not listed,
    ''' so it keeps the general defaults.
    ''' </summary>
    Friend Sub New(ByVal obj As CReport, ByVal nSection As ReportSectionType)
        MyBase.New()
        ' Set Parent Object
        m_objParent = obj
        ' Set Default Values
        m_nSection = nSection
        Select Case nSection
            ' Report header and footer start at height 0 and fixed size. GetSetReadOnly keeps
            ' CanGrow and CanShrink read-only for them.
            Case ReportSectionType.ReportHeader, _
                ReportSectionType.ReportFooter
                ' Default Height to 0
                ' Default CanShrink to False
                ' Default CanGrow to False
                m_sHeight = 0
                m_bCanShrink = False
                m_bCanGrow = False

            Case ReportSectionType.PageFooter
                ' Default Height to .5
                ' Default CanShrink to False
                ' Default CanGrow to False
                m_sHeight = gc_decSectionHeightDefault
                m_bCanShrink = False
                m_bCanGrow = False

            Case ReportSectionType.PageHeader
                ' Default Height to .5
                m_sHeight = gc_decSectionHeightDefault

            Case ReportSectionType.Detail
                ' Default Height to 1
                m_sHeight = 1

            Case ReportSectionType.GroupFooter
                ' Default Height to .5 inch 
                m_sHeight = gc_decSectionHeightDefault
        End Select
    End Sub

    ''' <summary>
    ''' Releases the parent and the field collection. Fields() creates a new empty collection if
    ''' it is called afterwards.
    ''' </summary>
    Friend Sub Dispose()
        m_objParent = Nothing
        If Not m_objFields Is Nothing Then m_objFields.Dispose()
        m_objFields = Nothing
    End Sub
    Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
        Dispose()
    End Sub

    Private m_nID As Integer                        ' Record ID
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal value As Integer)
            m_nID = value
        End Set
    End Property
    Private m_nSection As ReportSectionType               ' Section Type
    Private m_sHeight As Single = gc_decSectionHeightDefault               ' Section Height
    Private m_bVisible As Boolean = True                                   ' Visible Flag
    Private m_bCanGrow As Boolean = True                                   ' Can Grow flag
    Private m_bCanShrink As Boolean = True                                   ' Can Shrink flag
    Private m_objBackColor As System.Drawing.Color = System.Drawing.Color.Transparent  ' Background Color
    Private m_bDeleted As Boolean

    <CategoryAttribute("Section"), DefaultValue(True)> _
    Public Property CanGrow() As Boolean
        Get
            Return m_bCanGrow
        End Get
        Set(ByVal value As Boolean)
            m_bCanGrow = value
        End Set
    End Property

    <CategoryAttribute("Section"), DefaultValue(True)> _
    Public Property CanShrink() As Boolean
        Get
            Return m_bCanShrink
        End Get
        Set(ByVal value As Boolean)
            m_bCanShrink = value
        End Set
    End Property

    <CategoryAttribute("Section"), DefaultValue(GetType(System.Drawing.Color), "Transparent")> _
    Public Property BackColor() As System.Drawing.Color
        Get
            Return m_objBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_objBackColor = value
        End Set
    End Property

    <Browsable(False)> Public ReadOnly Property SectionID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    <CategoryAttribute("(Type)")> Public ReadOnly Property Section() As ReportSectionType
        Get
            Return m_nSection
        End Get
    End Property

    <CategoryAttribute("Section"), DefaultValue(0.0F)> Public Property Height() As Single
        Get
            Return m_sHeight
        End Get
        Set(ByVal Value As Single)
            m_sHeight = Value
        End Set
    End Property

    <CategoryAttribute("Section"), DefaultValue(True)> Public Property Visible() As Boolean
        Get
            Return m_bVisible
        End Get
        Set(ByVal Value As Boolean)
            m_bVisible = Value
        End Set
    End Property

    ''' <summary>
    ''' Resets to the field initializer defaults, not the per-type defaults from the
    ''' constructor. A cleared report header therefore ends up with height 0.5 and can grow and
    ''' shrink.
    ''' </summary>
    Friend Sub Clear()
        ' Delete any child fields
        Fields.Clear()
        ' Set Default Values
        m_sHeight = gc_decSectionHeightDefault
        m_bVisible = True
        m_bCanGrow = True
        m_bCanShrink = True
        m_objBackColor = System.Drawing.Color.Transparent
    End Sub
    ''' <summary>
    ''' Saves the section, then its fields, then deletes field rows of this section that are no
    ''' longer in Fields. The order matters: the section must have its ID before the delete,
    ''' which is keyed on SectionID, and each field must be saved before its ID is added to the
    ''' keep list. All work runs on the caller's transaction, so the caller decides commit or
    ''' rollback. Any failure is rethrown wrapped in ReportEngineException.
    ''' </summary>
    Friend Sub Update(ByVal objTrans As System.Data.OleDb.OleDbTransaction)
        ' Update Section
        Try
            ' Get Command Object
            Dim objCmd As OleDbCommand = GetUpdateCommand()
            ' Execute Update Command
            If m_nID = 0 Then
                ' A new record takes the identity value returned by the insert, so the next
                ' save takes the update path.
                m_nID = ExecuteStoredProcWithIdentity(objCmd, objTrans)
            Else
                ExecuteStoredProc(objCmd, objTrans)
            End If

            ' Record ID's of Fields in this section
            Dim objFields As New System.Text.StringBuilder

            ' Now Update all child Fields
            Dim objField As CField
            For Each objField In Fields
                ' Update it
                objField.Update(objTrans)
                ' Record ID
                If objFields.Length > 0 Then objFields.Append(",")
                ' The ID is read after the field's Update, so the list holds the value that
                ' Update left on the field.
                objFields.Append(objField.ID)
            Next

            ' Finally, delete Fields not in this section
            Dim objCmd2 As New StringBuilder
            objCmd2.Append("DELETE FROM ReportSectionField WHERE ")
            ' With no fields the NOT IN clause is left out, because an empty "IN ()" list
            ' would not be valid SQL. Every field row of the section is then deleted. With
            ' fields 12 and 15 in section 7 the text is "DELETE FROM ReportSectionField WHERE
            ' NOT SectionFieldID IN (12,15) AND SectionID = 7".
            If objFields.Length > 0 Then
                objCmd2.Append("NOT SectionFieldID IN (")
                objCmd2.Append(objFields.ToString)
                objCmd2.Append(") AND ")
            End If
            objCmd2.Append("SectionID = ")
            objCmd2.Append(m_nID)
            ExecuteSQL(objCmd2.ToString, objTrans)
        Catch ex As Exception
            ' Rethrow the error
            Throw New ReportEngineException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' OLE DB passes parameters by position, not by name. The order of the Adds below must
    ''' match the parameter order of the stored procedure. nSectionID is added first, and only
    ''' for ReportSectionUpdate.
    ''' </summary>
    Protected Overridable Function GetUpdateCommand() As OleDbCommand
        Dim objCmd As OleDbCommand

        ' Get Command Object
        If m_nID = 0 Then
            ' ReportSectionInsert Procedure
            objCmd = New OleDbCommand("ReportSectionInsert")
        Else
            ' ReportSectionUpdate Procedure
            objCmd = New OleDbCommand("ReportSectionUpdate")
            ' Set Fields
            objCmd.Parameters.Add("nSectionID", m_nID)
        End If
        ' Set Fields
        With objCmd
            .Parameters.Add("nSectionType", m_nSection)
            .Parameters.Add("nReportID", m_objParent.ID)
            .Parameters.Add("nHeight", m_sHeight)
            ' GroupTogether
            .Parameters.Add("nGroupTogether", OleDbType.Integer)
            ' PageBreak
            .Parameters.Add("nPageBreak", OleDbType.Integer)
            ' ColumnBreak
            .Parameters.Add("nColumnBreak", OleDbType.Integer)
            ' Repeat
            .Parameters.Add("nRepeat", OleDbType.Integer)
            ' Sort Ascending
            .Parameters.Add("bSortAscending", OleDbType.Boolean)
            ' Visible
            .Parameters.Add("bVisible", m_bVisible)
            ' Position
            .Parameters.Add("nPosition", OleDbType.Integer)
            ' FieldID
            .Parameters.Add("nFieldID", OleDbType.Integer)
            ' CanGrow
            .Parameters.Add("bCanGrow", m_bCanGrow)
            ' CanShrink
            .Parameters.Add("bCanShrink", m_bCanShrink)
            ' BackColor
            .Parameters.Add("nBackColor", Utilities.Drawing.FromColor(m_objBackColor))
            ' PrintAtBottom
            .Parameters.Add("bPrintAtBottom", OleDbType.Boolean)
            ' ColumnCount
            .Parameters.Add("nColumnCount", OleDbType.Integer)
            ' ColumnSpacing
            .Parameters.Add("nColumnSpacing", OleDbType.Decimal)
            ' ColumnLayout
            .Parameters.Add("bColumnLayout", OleDbType.Boolean)
            ' ColumnDirection
            .Parameters.Add("nColumnDirection", OleDbType.Integer)
            ' KeepTogetherDetail
            .Parameters.Add("bKeepTogetherDetail", OleDbType.Boolean)
            ' PivotColumnValue
            .Parameters.Add("szPivotColumnValue", OleDbType.VarChar, 255)

            ' Set Defaults
            .Parameters("nGroupTogether").Value = False
            ' Settings this class has no property for are sent with fixed values, so each
            ' procedure gets its full parameter list.
            .Parameters("nPageBreak").Value = ReportPageBreak.None
            .Parameters("nRepeat").Value = ReportRepeat.None
            .Parameters("bSortAscending").Value = False
            .Parameters("nPosition").Value = -1
            .Parameters("nFieldID").Value = 0
            .Parameters("nPageBreak").Value = ReportPageBreak.None
            .Parameters("nColumnBreak").Value = ReportPageBreak.None
            .Parameters("nGroupTogether").Value = ReportGroupTogether.None
            .Parameters("bPrintAtBottom").Value = False
            .Parameters("nColumnCount").Value = -1
            .Parameters("nColumnSpacing").Value = -1
            .Parameters("bColumnLayout").Value = True
            .Parameters("nColumnDirection").Value = -1
            .Parameters("bKeepTogetherDetail").Value = True
            .Parameters("szPivotColumnValue").Value = ""
        End With
        ' Return Command Object
        Return objCmd
    End Function

    ''' <summary>
    ''' Each column is optional, and a missing column keeps the current value. A null in
    ''' Visible, CanGrow or CanShrink becomes True. SectionID and Height must not be null when
    ''' present. BackColor is always replaced: a missing or null column gives Transparent.
    ''' </summary>
    Protected Friend Overridable Sub LoadData(ByVal dr As DataRow)
        Try
            ' Get Column Collection
            Dim objCols As DataColumnCollection = dr.Table.Columns
            ' The color is worked out before any field is set.
            Dim clr As System.Drawing.Color = System.Drawing.Color.Transparent
            If objCols.Contains("BackColor") AndAlso Not IsDBNull(dr("BackColor")) Then
                clr = Utilities.Drawing.ToColor(CInt(dr("BackColor")))
            End If

            ' Finally, verify the columns exist and set the values
            If objCols.Contains("SectionID") Then
                m_nID = CInt(dr("SectionID"))
            End If
            If objCols.Contains("Height") Then
                m_sHeight = CSng(dr("Height"))
            End If
            If objCols.Contains("Visible") Then
                m_bVisible = CBool(NullToValue(dr("Visible"), True))
            End If
            If objCols.Contains("CanGrow") Then
                m_bCanGrow = CBool(NullToValue(dr("CanGrow"), True))
            End If
            If objCols.Contains("CanShrink") Then
                m_bCanShrink = CBool(NullToValue(dr("CanShrink"), True))
            End If
            m_objBackColor = clr
            ' Release reference to Column Collection
            objCols = Nothing
        Catch ex As Exception
            ' Rethrow the error
            Throw New ReportEngineException(ex)
        End Try
    End Sub

    ' Track Field Collection
    Private m_objFields As CFields                  ' Section Fields
    ''' <summary>
    ''' The collection is created on first use. After Dispose or Clone a new empty collection is
    ''' created here.
    ''' </summary>
    Public Function Fields() As CFields
        If m_objFields Is Nothing Then
            ' Create the Collection as it has not yet been created
            m_objFields = New CFields(Me)
        End If
        Return m_objFields
    End Function

    ''' <summary>
    ''' Copies this section's settings onto the ActiveReports section, then adds the fields in Z
    ''' order.
    ''' </summary>
    Protected Overridable Sub SetupARSection(ByVal objARSection As DataDynamics.ActiveReports.Section)
        ' Set Section Properties
        With objARSection
            .BackColor = m_objBackColor
            .CanGrow = m_bCanGrow
            .CanShrink = m_bCanShrink
            .Height = m_sHeight
            .Visible = m_bVisible
        End With

        ' Sort Fields by Z Order
        Dim objFields As CFields = Fields()
        objFields.Sort(New CFieldZOrderCompare)

        ' Set the ARName
        m_szARName = objARSection.Name

        ' Call Populate Fields Sub
        Dim objField As CField
        For Each objField In objFields
            ' Add it and synch it
            objField.SetFieldProperties(objARSection)
        Next

    End Sub

    ''' <summary>
    ''' The ActiveReports section name is the section type plus the key, when the key is 0 or
    ''' more. A group header with key 2 gives "GroupHeader2", and a detail section with no key
    ''' gives "Detail". An existing section with that name is reused; otherwise one is added.
    ''' </summary>
    Friend Sub SetSectionProperties(ByVal objARReport As DataDynamics.ActiveReports.ActiveReport, _
     Optional ByVal nKey As Integer = -1)
        Dim nSectionName As System.Text.StringBuilder = New System.Text.StringBuilder
        Dim sectionType As DataDynamics.ActiveReports.SectionType = Nothing
        Dim objSection As DataDynamics.ActiveReports.Section

        ' Depending on our section type, Add the section
        Select Case m_nSection
            Case ReportSectionType.Detail
                ' Set our Section type
                sectionType = DataDynamics.ActiveReports.SectionType.Detail
            Case ReportSectionType.GroupFooter
                sectionType = DataDynamics.ActiveReports.SectionType.GroupFooter
            ' Only the header cases call an Insert method; the footer cases just look up a
            ' section by name or add one.
            Case ReportSectionType.GroupHeader
                sectionType = DataDynamics.ActiveReports.SectionType.GroupHeader
                ' Need to Insert the Section into the Object
                objARReport.Sections.InsertGroupHF()
            Case ReportSectionType.PageFooter
                sectionType = DataDynamics.ActiveReports.SectionType.PageFooter
            Case ReportSectionType.PageHeader
                sectionType = DataDynamics.ActiveReports.SectionType.PageHeader
                ' Need to Insert the Section into the Object
                objARReport.Sections.InsertPageHF()
            Case ReportSectionType.ReportFooter
                sectionType = DataDynamics.ActiveReports.SectionType.ReportFooter
            Case ReportSectionType.ReportHeader
                sectionType = DataDynamics.ActiveReports.SectionType.ReportHeader
                ' Need to Insert the Section into the Object
                objARReport.Sections.InsertReportHF()
        End Select

        ' Add the Section Name
        nSectionName.Append(sectionType.ToString)
        ' Add the Key (if it exists)
        If nKey >= 0 Then nSectionName.Append(nKey)

        ' Get the ARSection Object
        objSection = objARReport.Sections.Item(nSectionName.ToString)
        ' If no section has the built name, it is added under that name, so a later call with
        ' the same type and key finds it.
        If objSection Is Nothing Then
            ' Add the section
            objSection = objARReport.Sections.Add(sectionType, nSectionName.ToString)
        End If
        ' Set Group properties
        SetupARSection(objSection)
    End Sub

    ''' <summary>
    ''' Walks report, then report group, then its parent to read names from XML. The section
    ''' must have a parent report, or this throws NullReferenceException.
    ''' </summary>
    Protected Overrides Function GetIntelligentName(ByVal objProp As System.ComponentModel.PropertyDescriptor) As String
        Return m_objParent.Parent.Parent.GetIntelligentNameFromXML(Me, objProp.Name)
    End Function
    Protected Overrides Function GetDescription(ByVal objProp As System.ComponentModel.PropertyDescriptor) As String
        ' See if we can get the description from the XML file
        GetDescription = Parent.Parent.Parent.GetDescriptionFromXML(Me, objProp.Name)
        ' Falls back to the base description when the XML has none.
        If GetDescription Is Nothing Then
            ' Get it from the Base Class
            GetDescription = MyBase.GetDescription(objProp)
        End If
    End Function
    ''' <summary>
    ''' For report header, page footer and report footer, CanGrow and CanShrink are read-only in
    ''' the property grid. Every other property, and every property of other section types, is
    ''' left to the base class.
    ''' </summary>
    Protected Overrides Function GetSetReadOnly(ByVal objProp As System.ComponentModel.PropertyDescriptor) As Boolean
        ' What type of section are we?
        Dim bReadOnly As Boolean
        Select Case m_nSection
            Case ReportSectionType.ReportHeader, ReportSectionType.PageFooter, _
                 ReportSectionType.ReportFooter
                ' Can Only set Visible and Height
                bReadOnly = True
            Case Else
                ' Do we allow the change
                bReadOnly = False
        End Select
        If bReadOnly Then
            ' Don't allow changes to properties for these sections
            Select Case objProp.Name.ToUpper
                Case "CANGROW", "CANSHRINK"
                    Return True
                Case Else
                    Return MyBase.GetSetReadOnly(objProp)
            End Select
        Else
            ' Other Sections allow changes to all properties
            Return MyBase.GetSetReadOnly(objProp)
        End If
    End Function

    ''' <summary>
    ''' MemberwiseClone copies m_nID, so the clone points at the same database record. The clone
    ''' starts with no fields, so calling Update on it before setting ID to 0 deletes every
    ''' field row of the source section.
    ''' </summary>
    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
        ' Use Base Class Clone as our starting point
        Dim objClone As CSection = MyBase.MemberwiseClone
        ' Set Object References and Properties
        objClone.m_objParent = m_objParent
        objClone.m_objBackColor = m_objBackColor
        objClone.m_objFields = Nothing

        Return objClone
    End Function
End Class

''' <summary>
''' Reports of one report group. The collection is loaded once in the constructor.
''' IsUpdateRequired is True only while m_bLoaded is False, so only Refresh loads it again.
''' </summary>
Public Class CReports
    Inherits GARMEREXDataCollection
    ' Parent Object
    Private m_objParent As CReportGroup
    ' Replace Parent Object
    Friend Sub SetParent(ByVal obj As CReportGroup)
        m_objParent = obj
    End Sub
    ' Expose Parent Object
    Public Function Parent() As CReportGroup
        Return m_objParent
    End Function
    ' Track if we have loaded the Collection
    Private m_bLoaded As Boolean = False

    ' IsUpdateRequired Function
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        ' One and only one Load into collection
        Return Not m_bLoaded
    End Function

    ' LoadDataTable Function
    Protected Overrides Function LoadDataTable() As DataTable
        ' Without a parent group nothing is loaded. Rows are filtered by the engine's optional
        ' conditions, and the group's LoadAll flag decides whether filtered rows are dropped.
        Try
            ' Make sure we have been set with a Parent
            If Not m_objParent Is Nothing Then
                ' Get the table
                Dim objTable As DataTable = GetReportDataTable(m_objParent.Parent.ReportDatabaseConnectionString, m_objParent.ID, 0)
                ' Remove any rows that should not be loaded with no reports specifically being requested
                RemoveOptionalItems(objTable, m_objParent.Parent.OptionalConditions, m_objParent.LoadAll)
                ' Return the table
                LoadDataTable = objTable
            Else
                ' Return Failure
                LoadDataTable = Nothing
            End If
        Catch ex As Exception
            ' Rethrow the error
            Throw New ReportEngineException(ex)
        End Try
    End Function
    ' LoadDataObject Function
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        Try
            ' If the Object is Nothing, then create a new Object, otherwise, use the
            ' existing Object
            Dim objReport As CReport

            If objObject Is Nothing Then
                ' Create a new Object
                objReport = New CReport(m_objParent)
            Else
                ' Type Cast the Object
                objReport = CType(objObject, CReport)
            End If

            ' Load the object with Row Data
            objReport.LoadData(dr)
            ' Return the Object
            LoadDataObject = objReport
        Catch ex As Exception
            ' Rethrow the error
            Throw New ReportEngineException(ex)
        End Try
    End Function
    ' TableName Property
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "Report"
        End Get
    End Property
    ' KeyFieldName Property
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "ReportID"
        End Get
    End Property
    ' CollectionObject Property
    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    ' Initialize object
    Friend Sub New(ByVal obj As CReportGroup)
        MyBase.New()
        m_objParent = obj
        ' Initially Load our Collection
        Load()
        m_bLoaded = True
    End Sub
    Friend Sub Dispose()
        m_objParent = Nothing
        MyBase.Dispose()
    End Sub

    ' Refresh Collection
    Public Overloads Sub Refresh()
        m_bLoaded = False
        Load()
        m_bLoaded = True
    End Sub

    ' Add Function
    Function Add(ByVal obj As CReport, ByVal Index As Integer) As CReport
        ' Checks run in order: same report group, a non-empty name, no report with the same
        ' ID, no report with the same name. Every failure reaches the caller as
        ' ReportEngineException, not as the inner exception type.
        Try
            ' Set the Parent
            If obj.Parent.ID <> m_objParent.ID Then
                Throw New ArgumentOutOfRangeException("ReportGroup")
            End If
            If obj.Name Is Nothing OrElse obj.Name.Length = 0 Then
                Throw New ArgumentNullException("Report Name")
            End If
            If obj.ID > 0 Then
                ' Make Sure it Doesn't already exist
                Dim objReport As CReport = Find(obj.ID)
                If Not objReport Is Nothing Then
                    Throw New UniqueIndexException("Report Already Exists")
                End If
            End If
            ' Make Sure Name Doesn't already exist 
            Dim objTmp As CReport = Find(obj.Name)
            If Not objTmp Is Nothing Then
                Throw New UniqueIndexException("Report Already Exists")
            End If
            ' Before we add this to the Collection, we want to verify
            ' that the Report Exists in the Database Before we do so
            If obj.ID = 0 Then
                ' Update the Report
                obj.Update()
            End If
            ' If adding it to the collection worked, then update it
            ' in the collection
            If Index < 0 Or Index >= Count Then
                MyBase.Add(obj, obj.ID)
            Else
                MyBase.Insert(obj, obj.ID, Index)
            End If
            ' Add it to the List
            Add = obj
        Catch ex As Exception
            ' Rethrow the error
            Throw New ReportEngineException(ex)
        End Try
    End Function
    Function Add(ByVal obj As CReport) As CReport
        Return Add(obj, Count)
    End Function

    ' ReportGroups Index Item (by Position in Collection)
    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CReport
        Get
            Item = CType(MyBase.Item(Index), CReport)
        End Get
    End Property
    ' Report Index Item (by Reference)
    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CReport
        Get
            Item = CType(MyBase.Item(Key), CReport)
        End Get
    End Property
    ' Index of Key Function
    Public Overloads Function IndexOf(ByVal ID As Integer) As Integer
        Return MyBase.IndexOf(ID)
    End Function

    ' Find Index by Property
    Public Overloads Function Find(ByVal Name As String) As CReport
        Find = CType(MyBase.FindByProperty(Name, "Name", CallType.Get), CReport)
    End Function
    ' Find Index by Property
    Public Overloads Function Find(ByVal ID As Integer) As CReport
        Find = CType(MyBase.Find(ID), CReport)
    End Function
    ' Remove Function
    Public Overloads Sub Remove(ByVal ID As Integer)
        ' The ID must be in the collection, because Remove(obj) reads ReadOnly on the report
        ' found.
        Dim objReport As CReport = Find(ID)
        Remove(objReport)
    End Sub
    Public Overloads Sub Remove(ByVal Name As String)
        Dim objReport As CReport = Find(Name)
        Remove(objReport)
    End Sub
    Private Overloads Sub Remove(ByVal obj As CReport)
        ' Read-only reports are left in place without an error.
        If Not obj.ReadOnly Then
            ' Remove Item by Index
            Dim nID As Integer = obj.ID
            ' Temporarily release the Object
            obj = Nothing
            ' Remove Item from the underlying collection
            MyBase.Remove(nID)
        End If
    End Sub
    ' RemoveAt Function
    Public Overrides Sub RemoveAt(ByVal Index As Integer)
        ' If the Object at this Index is tagged readonly, then we can't remove it from the
        ' collection
        Dim objReport As CReport = Item(Index)
        If objReport Is Nothing Then Exit Sub
        ' Read-only reports are left in place without an error.
        If Not objReport.ReadOnly Then
            ' Remove Item by Index
            MyBase.RemoveAt(Index)
        End If
    End Sub
    ' RemoveItem Override
    Protected Overrides Sub RemoveItem(ByVal obj As Object)
        ' Deletes the report record through ReportDelete on its own connection, outside any
        ' transaction, and then removes favorites that link to it. The ID is read before
        ' Dispose so that both steps use the value from before disposal.
        Dim objCmd As OleDbCommand
        Dim objReport As CReport

        ' Make sure that the Object is not read only
        If obj Is Nothing Then Exit Sub
        objReport = CType(obj, CReport)
        If Not objReport.ReadOnly Then
            Dim nID As Integer = objReport.ID
            ' Temporarily release the Object
            objReport.Dispose()
            ' First, delete the Record
            ' Create a new Command Object
            objCmd = New OleDbCommand("ReportDelete")
            ' Set the Type to Stored Procedure
            objCmd.CommandType = CommandType.StoredProcedure
            ' Set the Entry ID
            objCmd.Parameters.Add("nReportID", nID)
            ' Execute the Command
            ExecuteStoredProc(objCmd, m_objParent.Parent.ReportDatabaseConnectionString)
            ' If this is a link, we must also delete it from the favorites
            RemoveFavorite(m_objParent.Parent.Favorites, nID)
        End If
    End Sub

    ''' <summary>
    ''' Walks the favorites tree recursively. The type test is exact, so only items whose
    ''' runtime type is CFavoriteItemReport are matched; every other item is passed on as a
    ''' folder.
    ''' </summary>
    Private Sub RemoveFavorite(ByVal objFolder As CFavoriteItemFolder, ByVal nID As Integer)
        Dim nItem As Integer = 0
        While nItem < objFolder.Items.Count
            Dim obj As CFavoriteItem = objFolder.Items(nItem)
            If obj.GetType Is GetType(CFavoriteItemReport) Then
                ' Convert it to the Object
                Dim objLink As CFavoriteItemReport = CType(obj, CFavoriteItemReport)
                ' If the ID's match, erase it
                If objLink.Report.ID = nID Then
                    ' The index is not advanced after RemoveAt, because later items shift down
                    ' into this slot.
                    objFolder.Items.RemoveAt(nItem)
                Else
                    ' Go onto the next one
                    nItem += 1
                End If
            Else
                ' Go onto the next one
                nItem += 1
                ' Check Child Folder
                RemoveFavorite(obj, nID)
            End If
        End While
    End Sub

    ''' <summary>
    ''' Puts the new object at the old one's position. The key stays the same and nothing is
    ''' written to the database. An ID of 0 or less, or an ID not in the collection, does
    ''' nothing.
    ''' </summary>
    Friend Sub Replace(ByVal objNewReport As CReport)
        If objNewReport.ID <= 0 Then Exit Sub

        Dim nIndex As Integer = IndexOf(objNewReport.ID)
        If nIndex >= 0 Then
            MyBase.List(nIndex) = objNewReport
        End If
    End Sub
End Class

Friend Class CReportSort
    Implements IComparer
    ''' <summary>
    ''' Orders by Name with culture-sensitive, case-sensitive comparison. A Nothing name sorts
    ''' before any other name.
    ''' </summary>
    Public Overridable Overloads Function Compare(ByVal objR1 As Object, ByVal objR2 As Object) As Integer Implements IComparer.Compare
        Dim objReportOne As CReport = CType(objR1, CReport)
        Dim objReportTwo As CReport = CType(objR2, CReport)
        ' Return result of a comparision
        Return String.Compare(objReportOne.Name, objReportTwo.Name)
    End Function
End Class

''' <summary>
''' All report groups of the engine, loaded once in the constructor and again only by Refresh.
''' </summary>
Public Class CReportGroups
    Inherits GARMEREXDataCollection
    ' Parent Object
    Private m_objEngine As CReportEngine
    ' Replace Parent Object
    Friend Sub SetParent(ByVal obj As CReportEngine)
        m_objEngine = obj
    End Sub
    ' Expose Parent Object
    Public Function Parent() As CReportEngine
        Return m_objEngine
    End Function
    ' Track if we have loaded the Collection
    Private m_bLoaded As Boolean = False
    ' IsUpdateRequired Function
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
        ' One and only one Load into collection
        Return Not m_bLoaded
    End Function
    ''' <summary>
    ''' Fixed at construction. It goes to RemoveOptionalItems and to each group through
    ''' LoadValues, where CReports reads it as LoadAll.
    ''' </summary>
    Private m_bLoadAll As Boolean = False   ' Do we load all items from the DB or only what we can handle
    ' LoadDataTable Function
    Protected Overrides Function LoadDataTable() As DataTable
        Try
            ' Make sure we have been set with a Parent
            If Not m_objEngine Is Nothing Then
                ' Set the SQL
                Dim szSQL As System.Text.StringBuilder = New System.Text.StringBuilder
                szSQL.Append("SELECT * ")
                szSQL.Append("  FROM ReportGroup ")
                ' Groups with no parent sort as parent 0, so they come before groups whose
                ' parent ID is above 0. Within a parent, rows follow SortOrder. For example,
                ' parents NULL, 3, NULL, 3 load as NULL, NULL, 3, 3.
                szSQL.Append(" ORDER BY IIF(GroupIDParent IS NULL, 0, GroupIDParent), SortOrder")
                ' Populate the Data Table
                Dim objTable As DataTable = PopulateDataTable(szSQL.ToString, m_objEngine.ReportDatabaseConnectionString)
                ' Release Object Variable
                szSQL = Nothing
                ' Remove any rows that should not be loaded
                RemoveOptionalItems(objTable, m_objEngine.OptionalConditions, m_bLoadAll)
                ' Return the table
                LoadDataTable = objTable
            Else
                ' Return Failure
                LoadDataTable = Nothing
            End If
        Catch ex As Exception
            ' Rethrow the error
            Throw New ReportEngineException(ex)
        End Try
    End Function
    ' LoadDataObject Function
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
        ' Optional columns fall back to defaults when missing or null: UseDistinct True,
        ' PreviewRows and PreviewRowsChange 100, paper width and height 0, AllowCustom True,
        ' SortOrder 0, GroupIDParent 0. GroupID and Name must be present and not null.
        Try
            Dim bFromClauseDataTable As Boolean
            Dim bFixedPaperSize As Boolean
            Dim bUseDistinct As Boolean
            Dim nPreviewRows As Integer
            Dim nPreviewRowsChange As Integer
            ' If the Object is Nothing, then createa new Object, otherwise, use the
            ' existing Object
            Dim objGroup As CReportGroup
            If objObject Is Nothing Then
                ' Create a new Object
                objGroup = New CReportGroup(m_objEngine)
            Else
                ' Type Cast the Object
                objGroup = CType(objObject, CReportGroup)
            End If

            Dim sngHeight As Single
            Dim sngWidth As Single

            ' Get OptionalCondition
            Dim szOptionalCondition As String
            If dr.Table.Columns.Contains("OptionalCondition") Then
                ' DBNull.ToString gives an empty string, so a null and an empty
                ' OptionalCondition both become Nothing.
                szOptionalCondition = dr("OptionalCondition").ToString
                If szOptionalCondition IsNot Nothing AndAlso _
                 szOptionalCondition.Length = 0 Then szOptionalCondition = Nothing
            Else
                szOptionalCondition = Nothing
            End If

            ' Get Namespace
            Dim szOptionalNamespace As String
            If dr.Table.Columns.Contains("OptionFormNamespace") Then
                ' Null and empty namespaces both become Nothing.
                szOptionalNamespace = dr("OptionFormNamespace").ToString
                If szOptionalNamespace IsNot Nothing AndAlso _
                 szOptionalNamespace.Length = 0 Then szOptionalNamespace = Nothing
            Else
                szOptionalNamespace = Nothing
            End If

            ' Get FromClauseDataTable
            If dr.Table.Columns.Contains("FromClauseDataTable") Then
                ' This column has no null check, unlike the columns below, so a null value
                ' makes CBool throw.
                bFromClauseDataTable = CBool(dr("FromClauseDataTable"))
            Else
                bFromClauseDataTable = False
            End If

            ' Get FixedPaperSize
            If dr.Table.Columns.Contains("FixedPaperSize") AndAlso _
                    Not dr.IsNull("FixedPaperSize") Then
                bFixedPaperSize = CBool(dr("FixedPaperSize"))
            Else
                bFixedPaperSize = False
            End If
            If dr.Table.Columns.Contains("FixedPaperHeight") AndAlso _
                    Not dr.IsNull("FixedPaperHeight") Then
                sngHeight = CSng(dr("FixedPaperHeight"))
            Else
                sngHeight = 0
            End If
            If dr.Table.Columns.Contains("FixedPaperWidth") AndAlso _
                    Not dr.IsNull("FixedPaperWidth") Then
                sngWidth = CSng(dr("FixedPaperWidth"))
            Else
                sngWidth = 0
            End If
            If dr.Table.Columns.Contains("UseDistinct") AndAlso _
                    Not dr.IsNull("UseDistinct") Then
                bUseDistinct = CBool(dr("UseDistinct"))
            Else
                bUseDistinct = True
            End If
            If dr.Table.Columns.Contains("PreviewRows") AndAlso _
                    Not dr.IsNull("PreviewRows") Then
                nPreviewRows = CInt(dr("PreviewRows"))
            Else
                nPreviewRows = 100
            End If
            If dr.Table.Columns.Contains("PreviewRowsChange") AndAlso _
                    Not dr.IsNull("PreviewRowsChange") Then
                nPreviewRowsChange = CInt(dr("PreviewRowsChange"))
            Else
                nPreviewRowsChange = 100
            End If

            ' Load the object with Row Data
            objGroup.LoadValues(CInt(dr("GroupID")), _
                    CStr(dr("Name")), _
                    CStr(NullToValue(dr("FromClause"), Nothing)), _
                    CStr(NullToValue(dr("OptionForm"), Nothing)), _
                    CInt(NullToValue(dr("SortOrder"), 0)), _
                    CBool(NullToValue(dr("AllowCustom"), True)), _
                    CInt(NullToValue(dr("GroupIDParent"), 0)), _
                    szOptionalCondition, _
                    szOptionalNamespace, _
                    bFromClauseDataTable, _
                    m_bLoadAll, _
                    bFixedPaperSize, _
                    sngWidth, _
                    sngHeight, _
                    bUseDistinct, _
                    nPreviewRows, _
                    nPreviewRowsChange)
            ' Return the Object
            LoadDataObject = objGroup
        Catch ex As Exception
            ' Rethrow the error
            Throw New ReportEngineException(ex)
        End Try
    End Function
    ' TableName Property
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "ReportGroup"
        End Get
    End Property
    ' KeyFieldName Property
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "GroupID"
        End Get
    End Property
    ' CollectionObject Property
    Protected Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property
    ' Initialize object
    Friend Sub New(ByVal objEngine As CReportEngine, Optional ByVal bLoadAll As Boolean = False)
        ' m_bLoadAll and m_objEngine are set before Load, because LoadDataTable reads both.
        MyBase.New()
        m_bLoadAll = bLoadAll
        m_objEngine = objEngine
        ' Initially Load our Collection
        Load()
        m_bLoaded = True
    End Sub
    Friend Sub Dispose()
        m_objEngine = Nothing
        MyBase.Dispose()
    End Sub

    ' Refresh Collection
    Public Overloads Sub Refresh()
        m_bLoaded = False
        Load()
        m_bLoaded = True
    End Sub
    ' Add Function
    Protected Friend Function Add(ByVal obj As CReportGroup) As CReportGroup
        ' Set the Parent
        obj.SetParent(m_objEngine)
        ' If adding it to the collection worked, then update it
        ' in the collection
        MyBase.Add(obj, obj.ID)
        ' Add it to the List
        Add = obj
    End Function

    ' ReportGroups Index Item (by Position in Collection)
    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CReportGroup
        Get
            Item = CType(MyBase.Item(Index), CReportGroup)
        End Get
    End Property
    ' ReportGroup Index Item (by Reference)
    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CReportGroup
        Get
            Item = CType(MyBase.Item(Key), CReportGroup)
        End Get
    End Property
    ' Index of Key Function
    Public Overloads Function IndexOf(ByVal ID As Integer) As Integer
        Return MyBase.IndexOf(ID)
    End Function
    ' IndexOf Function (by FullName)
    Public Overloads Function IndexOf(ByVal FullName As String) As Integer
        ' Looks up by FullName, not Name.
        Dim objGroup As CReportGroup = Find(FullName)
        Return MyBase.IndexOf(objGroup)
    End Function
    ' Find Index by Property
    Public Overloads Function Find(ByVal ID As Integer) As CReportGroup
        Find = CType(MyBase.Find(ID), CReportGroup)
    End Function
    ' Find Index by Property
    Public Overloads Function Find(ByVal FullName As String) As CReportGroup
        Find = CType(MyBase.FindByProperty(FullName, "FullName", CallType.Get), CReportGroup)
    End Function

    ' RemoveAt Function
    Private Overloads Sub RemoveAt(ByVal Index As Integer)
    End Sub
    ' Remove Function
    Private Overloads Sub Remove(ByVal Key As String)
    End Sub
End Class
''' <summary>
''' Orders by Name, not FullName, so groups with the same name under different parents compare
''' as equal.
''' </summary>
Friend Class CReportGroupSort
    Implements IComparer
    Public Overridable Overloads Function Compare(ByVal objRG1 As Object, ByVal objRG2 As Object) As Integer Implements IComparer.Compare
        Dim objRGOne As CReportGroup = CType(objRG1, CReportGroup)
        Dim objRGTwo As CReportGroup = CType(objRG2, CReportGroup)
        ' Return result of a comparision
        Return String.Compare(objRGOne.Name, objRGTwo.Name)
    End Function
End Class
