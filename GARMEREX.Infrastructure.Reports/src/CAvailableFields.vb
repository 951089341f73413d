Option Compare Text

#Region " Imports"

Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports GARMEREX.Infrastructure.Utilities

#End Region
''' <summary>
''' Read-only view of a group's fields. Items enter only by loading or through the Friend Add, and
''' the Remove overloads are private and empty.
''' </summary>
Public Class CAvailableFields
    Inherits GARMEREXDataCollection

#Region " Member Variables and Base Class Methods"

    ''' <summary>
    ''' Owning report group. Its ID selects the rows and its Parent supplies the connection string,
    ''' so nothing loads while it is Nothing.
    ''' </summary>
    Private m_objParent As CReportGroup

    Friend Sub SetParent(ByVal obj As CReportGroup)

        m_objParent = obj
    End Sub

    Public Function Parent() As CReportGroup

        Return m_objParent
    End Function

    ''' <summary>
    ''' Set only after Load has returned, in the constructor and in Refresh.
    ''' </summary>
    Private m_bLoaded As Boolean = False

    ''' <summary>
    ''' Reports that an update is needed until the first load has finished, and again during each
    ''' Refresh, which clears the flag before calling Load. The table name and last-load date are
    ''' ignored.
    ''' </summary>
    Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, _
    ByRef dtLastLoad As Date) As Boolean

        Return Not m_bLoaded
    End Function

    ''' <summary>
    ''' Fetches the parent group's rows through the ReportGroupAvailableFields stored procedure.
    ''' Returns Nothing when there is no parent or when the query returns no tables. The DataSet is
    ''' disposed, but its first table is still handed back. Any failure is rethrown wrapped in
    ''' ReportEngineException.
    ''' </summary>
    Protected Overrides Function LoadDataTable() As System.Data.DataTable

        Try

            Dim oCommand As OleDb.OleDbCommand
            Dim dt As DataTable
            Dim oData As DataSet

            If Not m_objParent Is Nothing Then

                oCommand = New OleDb.OleDbCommand("ReportGroupAvailableFields")
                oCommand.CommandType = CommandType.StoredProcedure

                ' The procedure takes the group's ID as nGroupID.
                oCommand.Parameters.Add("nGroupID", m_objParent.ID)

                ' The connection string comes from the group's own parent, not from this
                ' collection.
                oData = ExecuteStoredProcWithQuery(oCommand, m_objParent.Parent.ReportDatabaseConnectionString)

                If oData.Tables.Count > 0 Then
                    dt = oData.Tables(0)
                End If
                oData.Dispose()
                oData = Nothing
                Return dt
            Else
                Return Nothing
            End If

        Catch objException As Exception
            Throw New ReportEngineException(objException)
        End Try

    End Function

    ''' <summary>
    ''' Turns one data row into a CAvailableField, reusing objObject when the caller passes one and
    ''' otherwise creating a field owned by the same group. The columns Function, FunctionSort,
    ''' DataType, Format, DecimalPlaces, CustomFormat, OldField and PreviewValue are read only if
    ''' present, so a narrower result set still loads. FieldID, Name, Column, Sort, Database,
    ''' DataTable, PivotValue, PivotValueNumeric and PivotColumnName are always read. Failures are
    ''' wrapped in ReportEngineException.
    ''' </summary>
    Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As System.Data.DataRow) As Object
        Try

            Dim objAField As CAvailableField

            If objObject Is Nothing Then
                objAField = New CAvailableField(m_objParent)
            Else
                objAField = CType(objObject, CAvailableField)
            End If


            Dim szFunction As String
            Dim szFunctionSort As String
            Dim szFormatCustom As String
            Dim objFieldFormat As ReportFormats
            Dim nDecimalPlaces As Integer
            Dim nDataType As ReportDataTypes
            Dim bOld As Boolean

            Dim szPreviewValue As String
            ' An optional string column that is absent leaves Nothing. One that is present but
            ' null becomes an empty string through ToString.
            If dr.Table.Columns.Contains("Function") Then
                szFunction = dr.Item("Function").ToString
            End If
            If dr.Table.Columns.Contains("FunctionSort") Then
                szFunctionSort = dr.Item("FunctionSort").ToString
            End If

            bOld = False

            szPreviewValue = Nothing

            Dim bIsUnmappedString As Boolean = False

            If dr.Table.Columns.Contains("DataType") Then
                ' A null DataType becomes the enum member with value 0, the same result as when
                ' the column is absent.
                nDataType = CType(Convert.ToInt32(ADO.OLEDB.NullToValue(dr.Item("DataType"), 0)), ReportDataTypes)
            End If

            If (dr.Table().Columns.Contains("Format")) Then
                ' A null Format becomes ReportFormats.General. A missing Format column leaves
                ' the type default instead.
                objFieldFormat = CType(ADO.OLEDB.NullToValue(dr.Item("Format"), ReportFormats.General), ReportFormats)
            End If

            If (dr.Table.Columns.Contains("DecimalPlaces")) Then
                nDecimalPlaces = Convert.ToInt32(ADO.OLEDB.NullToValue(dr.Item("DecimalPlaces"), 0))
            End If

            If (dr.Table().Columns.Contains("CustomFormat")) Then
                szFormatCustom = dr.Item("CustomFormat").ToString

            End If

            If dr.Table.Columns.Contains("OldField") Then
                ' A null OldField counts as not old, so the field stays in the converter's
                ' drop-down list.
                bOld = Convert.ToBoolean(ADO.OLEDB.NullToValue(dr.Item("OldField"), False))
            End If

            If dr.Table.Columns.Contains("PreviewValue") Then
                szPreviewValue = dr.Item("PreviewValue").ToString
            End If

            ' A null Sort is kept as Nothing rather than an empty string, and the field's Sort
            ' property then falls back to Column. A null PivotValue or PivotValueNumeric becomes
            ' False.
            objAField.LoadValues( _
            Convert.ToInt32(dr.Item("FieldID")), _
            dr.Item("Name").ToString, _
            dr.Item("Column").ToString, _
            Convert.ToString(ADO.OLEDB.NullToValue(dr.Item("Sort"), Nothing)), _
            Convert.ToBoolean(dr.Item("Database")), _
            dr.Item("DataTable").ToString, _
            Convert.ToBoolean(ADO.OLEDB.NullToValue(dr.Item("PivotValue"), False)), _
            Convert.ToBoolean(ADO.OLEDB.NullToValue(dr.Item("PivotValueNumeric"), False)), _
            dr.Item("PivotColumnName").ToString, _
            szFunction, _
            szFunctionSort, nDataType, _
            objFieldFormat, _
            nDecimalPlaces, _
            szFormatCustom, _
            szPreviewValue, _
            bOld)

            Return objAField

        Catch objException As Exception
            Throw New ReportEngineException(objException)
        End Try

    End Function

    ''' <summary>
    ''' Table name reported to the base collection. The rows themselves come from LoadDataTable's
    ''' stored procedure.
    ''' </summary>
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return "ReportGroupFields"
        End Get
    End Property

    ''' <summary>
    ''' Rows are keyed by FieldID, the same value Add uses as the key and that Find and IndexOf
    ''' take.
    ''' </summary>
    Protected Overrides ReadOnly Property KeyFieldName() As String
        Get
            Return "FieldID"
        End Get
    End Property

    Protected Overloads Overrides ReadOnly Property CollectionObject() As GARMEREXDataCollection
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' Loads immediately, so the parent is stored first. The flag is raised only after Load returns
    ''' without throwing.
    ''' </summary>
    Friend Sub New(ByVal objParent As CReportGroup)

        m_objParent = objParent

        Me.Load()
        m_bLoaded = True

    End Sub

    ''' <summary>
    ''' Clears the parent before the base dispose, so any later LoadDataTable call returns Nothing.
    ''' </summary>
    Friend Sub Dispose()

        m_objParent = Nothing

        MyBase.Dispose()

    End Sub

#End Region

#Region " Public Methods"

    Public Sub Refresh()
        ' Force a refresh of the data...
        m_bLoaded = False
        ' Because the flag was just cleared, IsUpdateRequired reports True while this Load runs.
        Me.Load()
        m_bLoaded = True

    End Sub

    ''' <summary>
    ''' Points the field at this collection's group before adding it under its ID, so added fields
    ''' report the same Parent as loaded ones.
    ''' </summary>
    Protected Friend Overloads Function Add(ByVal obj As CAvailableField) As CAvailableField

        obj.SetParent(m_objParent)

        MyBase.Add(obj, obj.ID)

        Return obj
    End Function

#End Region

#Region " Public Properties"

    Default Public Overloads ReadOnly Property Item(ByVal Index As Integer) As CAvailableField
        Get
            Return CType(MyBase.Item(Index), CAvailableField)
        End Get
    End Property

    Default Public Overloads ReadOnly Property Item(ByVal Key As String) As CAvailableField
        Get
            Return CType(MyBase.Item(Key), CAvailableField)
        End Get
    End Property

#End Region

#Region " Public Find, Contains, and IndexOf procedures"

    Public Overloads Function IndexOf(ByVal ID As Integer) As Integer

        Return MyBase.IndexOf(ID)

    End Function

    Public Overloads Function IndexOf(ByVal objAField As CAvailableField) As Integer

        Return MyBase.IndexOf(objAField)
    End Function

    ''' <summary>
    ''' True when the base IndexOf places the ID at position 0 or later.
    ''' </summary>
    Public Overloads Function Contains(ByVal ID As Integer) As Boolean

        Return MyBase.IndexOf(ID) >= 0

    End Function

    Public Overloads Function Find(ByVal ID As Integer) As CAvailableField
        Return CType(MyBase.Find(ID), CAvailableField)
    End Function

    ''' <summary>
    ''' Linear search that must match both the pivot flag and the name, with the name compared
    ''' ignoring case. A pivot field and a plain field can share a name: "Amount" with PivotField
    ''' False returns the plain field even if a pivot "Amount" comes first. Returns Nothing when
    ''' nothing matches.
    ''' </summary>
    Public Overloads Function Find(ByVal FieldName As String, ByVal PivotField As Boolean) As CAvailableField

        For Each objField As CAvailableField In Me
            If (objField.PivotValue = PivotField) Then
                If String.Compare(FieldName, objField.Name, True) = 0 Then
                    Return objField
                End If
            End If
        Next
        Return Nothing


    End Function

#End Region
#Region " Private Remove routines"

    Private Overloads Sub Remove(ByVal Index As Integer)

        ' This procedure is intentionally left blank, it is private so
        ' that the only way to remove objects is by deleting them from
        ' the database.

    End Sub

    Private Overloads Sub Remove(ByVal Key As String)

        ' This procedure is intentionally left blank, it is private so
        ' that the only way to remove objects is by deleting them from
        ' the database.

    End Sub

#End Region

End Class

''' <summary>
''' One field a report group may use: its column, data table, sort expression, pivot settings,
''' function and display format. Values are set only through LoadValues, so every public property is
''' read-only.
''' </summary>
Public Class CAvailableField
    Implements IDisposable
#Region " Member Variables And Properties"

    Private m_objParent As CReportGroup

    Friend Sub SetParent(ByVal obj As CReportGroup)

        m_objParent = obj
    End Sub

    Public Function Parent() As CReportGroup

        Return m_objParent
    End Function

    Friend Sub New(ByVal obj As CReportGroup)

        m_objParent = obj

    End Sub

    Friend Sub Dispose()

        m_objParent = Nothing

    End Sub
#End Region

#Region " Member Variables and Properties"

    ''' <summary>
    ''' Backs both the Friend ID and the public FieldID.
    ''' </summary>
    Private m_nID As Integer
    Private m_szName As String
    Private m_szPivotCoumnName As String
    Private m_szColumn As String
    Private m_szDataTable As String
    Private m_szSort As String
    Private m_szFunction As String
    Private m_szFunctionSort As String
    Private m_szPivotColumnName As String
    Private m_szPreviewValue As String
    Private m_bDatabase As Boolean
    Private m_bPivotValue As Boolean
    Private m_bPivotValueNumeric As Boolean
    Private m_nDataType As ReportDataTypes
    Private m_nFormat As ReportFormats
    Private m_nDecimalPlaces As Integer
    Private m_szFormatCustom As String
    Private m_bOld As Boolean

    Public ReadOnly Property PreviewValue() As String
        Get
            Return m_szPreviewValue
        End Get
    End Property
    Public ReadOnly Property OldField() As Boolean
        Get
            Return m_bOld
        End Get
    End Property


    Public ReadOnly Property Format() As ReportFormats
        Get
            Return m_nFormat
        End Get
    End Property

    Public ReadOnly Property DataType() As ReportDataTypes
        Get
            Return m_nDataType
        End Get
    End Property

    Public ReadOnly Property DecimalPlaces() As Integer
        Get
            Return m_nDecimalPlaces
        End Get
    End Property

    Public ReadOnly Property FormatCustom() As String
        Get
            Return m_szFormatCustom
        End Get
    End Property

    ''' <summary>
    ''' Writable only within the assembly. FieldID exposes the same value read-only.
    ''' </summary>
    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property
    Public ReadOnly Property FieldID() As Integer
        Get
            Return m_nID
        End Get
    End Property

    Public ReadOnly Property Name() As String
        Get
            Return m_szName
        End Get
    End Property


    Public ReadOnly Property DataTable() As String
        Get

            Return m_szDataTable
        End Get
    End Property

    Public ReadOnly Property Column() As String
        Get
            Return m_szColumn
        End Get
    End Property

    Public ReadOnly Property FunctionSort() As String
        Get
            Return m_szFunctionSort
        End Get
    End Property


    Public ReadOnly Property [Function]() As String
        Get
            Return m_szFunction
        End Get
    End Property


    ''' <summary>
    ''' Falls back to Column when no sort expression was loaded. For example, Sort Nothing with
    ''' Column "Amt" returns "Amt".
    ''' </summary>
    Public ReadOnly Property Sort() As String
        Get

            If m_szSort Is Nothing OrElse m_szSort.Length = 0 Then
                Return m_szColumn
            Else
                Return m_szSort
            End If
        End Get

    End Property

    Public ReadOnly Property Database() As Boolean
        Get
            Return m_bDatabase
        End Get
    End Property

    Public ReadOnly Property PivotValue() As Boolean
        Get
            Return m_bPivotValue
        End Get
    End Property
    Public ReadOnly Property PivotValueNumeric() As Boolean
        Get
            Return m_bPivotValueNumeric
        End Get
    End Property

    Public ReadOnly Property PivotColumnName() As String
        Get
            Return m_szPivotColumnName
        End Get
    End Property

    ''' <summary>
    ''' Copies all values from one loaded row. Sort is stored as given and resolved against Column
    ''' only when it is read.
    ''' </summary>
    Friend Sub LoadValues(ByVal nID As Integer, ByVal szName As String, ByVal szColumn As String, ByVal szSort As String, _
    ByVal bDatabase As Boolean, ByVal szDataTable As String, ByVal bPivotValue As Boolean, ByVal bPivotValueNumeric As Boolean, _
    ByVal szPivotColumnName As String, ByVal szFunction As String, _
    ByVal szFunctionSort As String, ByVal nDataType As ReportDataTypes, _
    ByVal nFormat As ReportFormats, ByVal nDecimalPlaces As Integer, ByVal szCustom As String, ByVal szPreviewValue As String, ByVal bOld As Boolean)

        m_nID = nID

        m_szName = szName

        m_szColumn = szColumn

        m_szSort = szSort

        m_bDatabase = bDatabase

        m_szDataTable = szDataTable

        m_bPivotValue = bPivotValue

        m_bPivotValueNumeric = bPivotValueNumeric

        m_szPivotColumnName = szPivotColumnName

        m_szFunction = szFunction

        m_szFunctionSort = szFunctionSort

        m_nDataType = nDataType

        m_nFormat = nFormat

        m_nDecimalPlaces = nDecimalPlaces

        m_szFormatCustom = szCustom
        m_bOld = bOld

        m_szPreviewValue = szPreviewValue


    End Sub
    ''' <summary>
    ''' The " (+)" suffix marks a pivot value field. The type converter builds the same text in
    ''' ConvertTo and strips it in ConvertFrom, so the three must stay in step.
    ''' </summary>
    Public Overrides Function ToString() As String
        If (m_bPivotValue) Then
            Return m_szName & " (+)"
        Else
            Return m_szName
        End If
    End Function

#End Region

#Region " Implement IDisposable"

    ''' <summary>
    ''' Routes IDisposable.Dispose to the Friend Dispose, which only clears the group reference.
    ''' </summary>
    Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
        Me.Dispose()
    End Sub
#End Region

End Class

#Region " CAvailableFieldTypeConverter"

''' <summary>
''' Lets a property grid show available fields as a fixed drop-down list and turn the chosen text
''' back into a field. The edited object may be a single instance, or an array of instances when
''' several objects are selected.
''' </summary>
Friend Class CAvailableFieldTypeConverter
    Inherits System.ComponentModel.TypeConverter

    Private Function ContextInstanceSame(ByVal objInstance As Object) As Boolean

        ' This function takes an object, and if it is not an array, returns True.  If the object
        ' is an array, the function checks to see if all of the objects in the array are the same
        ' type. If so, the function returns true, otherwise, returns false.

        If TypeOf objInstance Is Array Then

            Dim objArray As Array = CType(objInstance, Array)
            Dim object0 As Object = objArray.GetValue(0)
            Dim object0Type As Type = object0.GetType
            Dim bSame As Boolean = True
            Dim nIndex As Integer
            Dim objCurrentObject As Object

            ' Loop through the remaining objects in the array and see if the types match

            For nIndex = 1 To objArray.Length - 1

                objCurrentObject = objArray.GetValue(nIndex)

                ' Types are compared by TypeName string, which Option Compare Text makes
                ' case-insensitive.
                If Not (TypeName(object0) = TypeName(objCurrentObject)) Then
                    bSame = False
                    Exit For
                End If

            Next

            Return bSame

        Else

            Return True

        End If

    End Function

    Private Function GetObjectInstance(ByVal objInstance As Object) As Object

        ' This returns a single object for either a single object or an array of objects.

        If TypeOf objInstance Is Array Then
            If ContextInstanceSame(objInstance) Then
                Return CType(objInstance, Array).GetValue(0)
            Else
                Return Nothing
            End If
        Else
            Return objInstance
        End If

    End Function

    ''' <summary>
    ''' Offers the list only when the selection is a single object or an array whose items share one
    ''' type.
    ''' </summary>
    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean

        Return ContextInstanceSame(context.Instance)

    End Function

    ''' <summary>
    ''' Builds the drop-down text for the edited object. Fields marked OldField are left out, except
    ''' the one the object currently uses, so an existing choice still shows. Group headers get a
    ''' leading "&lt;None&gt;" entry so their field can be cleared. Each entry comes from ToString,
    ''' so pivot fields carry " (+)".
    ''' </summary>
    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection

        Dim objNames As New Specialized.StringCollection
        Dim objAFieldCurrentField As CAvailableField
        Dim objAFieldSelected As CAvailableField
        Dim objInstance As Object = GetObjectInstance(context.Instance)
        Dim bHeaderObject As Boolean = objInstance.GetType Is GetType(CSectionGroupHeader)
        Dim objAFields As CAvailableFields = GetAvailableFields(objInstance)

        ' Determine Selected AFields
        If objInstance.GetType Is GetType(CFieldDatabase) Then
            Dim objField As CFieldDatabase = CType(objInstance, CFieldDatabase)
            objAFieldSelected = objField.AvailableField
        ElseIf objInstance.GetType Is GetType(CSectionGroupHeader) Then
            Dim objSectionGroup As CSectionGroupHeader = CType(objInstance, CSectionGroupHeader)
            objAFieldSelected = objSectionGroup.AvailableField
        ElseIf (objInstance.GetType Is GetType(CFieldConcatItem)) Then
            Dim objConcat As CFieldConcatItem = CType(objInstance, CFieldConcatItem)
            objAFieldSelected = objConcat.AvailableField
        End If

        ' Get available fields
        If Not objAFields Is Nothing Then

            If bHeaderObject Then
                objNames.Add("<None>")
            End If
            For Each objAFieldCurrentField In objAFields
                ' For example, an old field with ID 7 is listed only when the edited object's
                ' current field also has ID 7.
                If (Not objAFieldCurrentField.OldField) OrElse _
                    (objAFieldSelected IsNot Nothing AndAlso (objAFieldCurrentField.ID = objAFieldSelected.ID)) Then
                    objNames.Add(objAFieldCurrentField.ToString)
                End If
            Next

        End If

        Return New System.ComponentModel.TypeConverter.StandardValuesCollection(objNames)

    End Function

    ''' <summary>
    ''' Maps drop-down text back to a field. "&lt;None&gt;" gives Nothing. A trailing " (+)" is
    ''' removed and switches the search to pivot fields, and the rest is matched by name ignoring
    ''' case, so "Amount (+)" becomes Find("Amount", True). A CAvailableField value gives its plain
    ''' Name without the suffix, and any other value goes to the base converter.
    ''' </summary>
    Public Overloads Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
        Dim objInstance As Object = GetObjectInstance(context.Instance)
        Dim objAFields As CAvailableFields = GetAvailableFields(objInstance)
        Dim bPivot As Boolean

        If (value IsNot Nothing AndAlso value.GetType Is GetType(System.String)) Then

            ' A string was passed in, get the field matching the string specified
            If (Convert.ToString(value) = "<None>") Then
                Return Nothing
            End If

            ' Check for the pivot field.
            Dim szAFieldName As String = value.ToString
            If szAFieldName.EndsWith(" (+)") Then
                bPivot = True
                szAFieldName = szAFieldName.Substring(0, szAFieldName.Length - " (+)".Length)
            End If

            Return objAFields.Find(szAFieldName, bPivot)

        ElseIf (value IsNot Nothing AndAlso value.GetType Is GetType(CAvailableField)) Then

            ' An AField was passed in to be converted, return the name
            Return DirectCast(value, CAvailableField).Name

        Else

            Return MyBase.ConvertFrom(context, culture, value)

        End If

    End Function

    ''' <summary>
    ''' Only listed values may be chosen; free text is not accepted.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Accepts every source type. Values that are neither strings nor fields go to the base
    ''' ConvertFrom.
    ''' </summary>
    Public Overloads Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Reaches the collection through the edited object's report group: for any subclass of CField,
    ''' for a group header, or four Parent levels up for a concat item. Any other type falls through
    ''' and returns Nothing.
    ''' </summary>
    Private Function GetAvailableFields(ByVal objInstance As Object) As CAvailableFields

        If objInstance.GetType.IsSubclassOf(GetType(CField)) Then
            Dim objField As CField = CType(objInstance, CField)
            Return objField.ReportGroup.AvailableFields

        ElseIf objInstance.GetType Is GetType(CSectionGroupHeader) Then

            Dim objSectionGroup As CSectionGroupHeader = CType(objInstance, CSectionGroupHeader)
            Return objSectionGroup.ReportGroup.AvailableFields

        ElseIf objInstance.GetType Is GetType(CFieldConcatItem) Then

            Dim objConcat As CFieldConcatItem = CType(objInstance, CFieldConcatItem)
            Return objConcat.Parent.Parent.Parent.Parent.AvailableFields
        End If

    End Function

    ''' <summary>
    ''' Produces the same text as CAvailableField.ToString, the name plus " (+)" for a pivot field,
    ''' so the result matches a drop-down entry. Other values use the base converter.
    ''' </summary>
    Public Overloads Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object

        If (value IsNot Nothing AndAlso value.GetType Is GetType(CAvailableField)) Then

            Dim objAField As CAvailableField = DirectCast(value, CAvailableField)

            Dim objSB As New Text.StringBuilder
            objSB.Append(objAField.Name)

            If (objAField.PivotValue) Then
                objSB.Append(" (+)")
            End If

            Return objSB.ToString
        End If

        Return MyBase.ConvertTo(context, culture, value, destinationType)

    End Function

    ''' <summary>
    ''' Accepts every destination type, though only field values get custom text.
    ''' </summary>
    Public Overrides Function CanConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        Return True
    End Function
End Class

#End Region
