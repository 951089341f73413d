Option Explicit On 
Option Strict On

Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Diagnostics
Imports System.Resources
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Text
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document
Imports GARMEREXUserControls.General
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Data.OleDb
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports GARMEREX.Data.Utilities

''' <summary>
''' Report field bound to an available database field, with an optional pivot column value,
''' display format, decimal places, custom format and duplicate hiding. Format settings default
''' from the available field.
''' </summary>
<Serializable(), _
DefaultProperty("AvailableField")> Public Class CFieldDatabase
    Inherits CFieldText

    Private m_bHideDups As Boolean = False
    Private m_objField As CAvailableField
    Private m_szPivotColumnValue As String
    Private m_szFormatCustom As String
    Private m_nDecimalPlaces As Integer

    Private m_nFormat As ReportFormats

    'Determines the browseability of an intelligent name returned from GetIntelligentName
    '
    Protected Overrides Function GetBrowseable(ByVal objProp As PropertyDescriptor) As Boolean
        ' Each rule hides a property that cannot apply to the current field. With no field all
        ' four are hidden. PivotValue needs a pivot field and Format is hidden for Fixed.
        ' FormatCustom is also hidden for String, and unless Format is Custom. DecimalPlaces
        ' shows only for Decimal.
        Select Case objProp.Name.ToUpper
            Case "PIVOTVALUE"
                If m_objField Is Nothing OrElse Not m_objField.PivotValue() Then
                    Return False
                Else
                    Return True
                End If

            Case "FORMAT"
                If Not m_objField Is Nothing Then
                    Select Case m_objField.DataType
                        Case ReportDataTypes.Fixed
                            Return False
                        Case Else
                            Return True
                    End Select
                Else
                    Return False
                End If

            Case "FORMATCUSTOM"

                If m_objField Is Nothing Then
                    Return False
                Else
                    Select Case m_objField.DataType
                        Case ReportDataTypes.Fixed, ReportDataTypes.String
                            Return False
                        Case Else
                            If m_nFormat <> ReportFormats.Custom Then
                                Return False
                            Else
                                Return True
                            End If
                    End Select
                End If

            Case "DECIMALPLACES"
                If m_objField Is Nothing OrElse m_objField.DataType() <> ReportDataTypes.Decimal Then
                    Return False
                Else
                    Return True
                End If

            Case Else
                Return MyBase.GetBrowseable(objProp)

        End Select
    End Function 'GetBrowseable

    'Gets an intelligent name for a property value descriptor
    '
    Protected Overrides Function GetIntelligentName(ByVal objProp As PropertyDescriptor) As String
        Dim szReturn As String

        ' Three properties get fixed labels. The rest take their caption from the available
        ' field and fall back to the base name when that returns Nothing.
        Select Case objProp.Name.ToUpper
            Case "FORMATCUSTOM"
                Return ("Format (Custom)")

            Case "DECIMALPLACES"
                Return ("Decimal Places")

            Case "DATATYPE"
                Return ("Data Type")

            Case Else
                szReturn = modReports.GetDescriptionWithAvailableField(objProp, m_objField)
                If szReturn Is Nothing Then
                    szReturn = MyBase.GetIntelligentName(objProp)
                End If
                Return szReturn
        End Select
    End Function

    'Calls MyBase.Dispose and releases the available field
    '
    Public Overloads Sub Dispose()

        MyBase.Dispose()

        ' Only the reference is dropped; the available field itself is not disposed here.
        m_objField = Nothing

    End Sub 'Dispose 

    Public Sub New(ByVal Section As CSection)
        MyClass.New(Section, Nothing, CreateFont())
    End Sub

    Public Sub New(ByVal Section As CSection, ByVal AvailableField As CAvailableField)
        MyClass.New(Section, AvailableField, CreateFont())
    End Sub

    Public Sub New(ByVal Section As CSection, ByVal AvailableField As CAvailableField, ByVal Font As Font)

        MyBase.New(Section)

        'Pivot field can not be added to Report as an actual field
        '
        If AvailableField Is Nothing OrElse Not AvailableField.PivotValue() Then
            ' With a pivot field the reference stays Nothing, so SetFormatDefaults leaves the
            ' format members at their zero defaults.
            m_objField = AvailableField
        End If

        'Assign the default formatting options
        SetFormatDefaults()

        Me.Font = Font

        SetFieldType(ReportFieldTypes.Database)
    End Sub

    Public Sub New(ByVal Section As CSection, ByVal AvailableField As CAvailableField, ByVal PivotColumnValue As String)
        MyClass.New(Section, AvailableField, PivotColumnValue, CreateFont())
    End Sub

    Public Sub New(ByVal Section As CSection, ByVal AvailableField As CAvailableField, ByVal PivotColumnValue As String, ByVal Font As Font)

        MyBase.New(Section)

        m_objField = AvailableField
        ' Unlike the other constructor, this one keeps the field even when it is a pivot
        ' field. The pivot column value is kept only in that case and stays Nothing otherwise.
        If Not AvailableField Is Nothing AndAlso AvailableField.PivotValue() Then
            m_szPivotColumnValue = PivotColumnValue
        End If

        'Assign the default formatting options
        SetFormatDefaults()

        Me.Font = Font

        SetFieldType(ReportFieldTypes.Database)
    End Sub

    ''' <summary>
    ''' Copies format, custom format and decimal places from the available field. With no field
    ''' the current values are left unchanged.
    ''' </summary>
    Private Sub SetFormatDefaults()

        'Assign the default formatting options
        If Not m_objField Is Nothing Then
            m_nFormat = m_objField.Format
            m_szFormatCustom = m_objField.FormatCustom
            m_nDecimalPlaces = m_objField.DecimalPlaces
        End If
    End Sub
    <Category("Appearance"), DefaultValue(False)> _
    Public Property HideDuplicates() As Boolean
        Get
            Return m_bHideDups
        End Get
        Set(ByVal Value As Boolean)
            ' Read-only reports silently ignore the change.
            If Parent.Parent.ReadOnly Then Exit Property
            m_bHideDups = Value
        End Set
    End Property

    <Category("(Type)"), RefreshProperties(System.ComponentModel.RefreshProperties.All), TypeConverter(GetType(CAvailableFieldTypeConverter))> _
    Public Property AvailableField() As CAvailableField
        Get
            Return m_objField
        End Get
        Set(ByVal Value As CAvailableField)
            ' The previous field is captured to decide below whether the current format
            ' settings still fit.
            Dim objPrevField As CAvailableField = m_objField

            If Parent.Parent.ReadOnly Then Exit Property

            'Set the new field
            m_objField = Value

            ' The pivot value survives only when the new field accepts it and is itself a
            ' pivot field.
            If DatabaseFieldValid(m_objField, m_szPivotColumnValue, False) <> GARMEREXDatabaseFieldValidConstants.Valid Then
                m_szPivotColumnValue = Nothing
            Else
                If Not m_objField.PivotValue Then
                    m_szPivotColumnValue = Nothing
                End If
            End If

            'If the new field doesnt match the old, reset defaults
            If objPrevField Is Nothing OrElse m_objField Is Nothing OrElse _
               objPrevField.DataType <> m_objField.DataType Then
                ' Switching between two Integer fields keeps user-set formats. Switching from
                ' Integer to Decimal, or to or from no field, reloads the new field's
                ' defaults.
                SetFormatDefaults()
            End If
        End Set
    End Property

    <Category("(Type)")> Public Property PivotValue() As String
        Get
            Return m_szPivotColumnValue
        End Get
        Set(ByVal Value As String)

            ' Read-only reports ignore the change. Below, Not ... <> Valid means = Valid, so a
            ' value the field does not accept leaves the old one in place.
            If Parent.Parent.ReadOnly Then Exit Property

            'Only set the pivot value if the field is valid
            If Not DatabaseFieldValid(m_objField, Value, False) <> GARMEREXDatabaseFieldValidConstants.Valid Then
                m_szPivotColumnValue = Value
            End If
        End Set
    End Property

    'Alphabetizing TypeConverter for the DataType property
    '
    <Category("Data Format"), TypeConverter(GetType(GARMEREXEnumAlphabeticalConverter))> Public ReadOnly Property DataType() As ReportDataTypes
        Get
            If m_objField Is Nothing Then
                Return (ReportDataTypes.String)
            Else
                Return m_objField.DataType
            End If
        End Get
    End Property

    <Category("Data Format"), _
    TypeConverter(GetType(ReportFormatsConverter)), _
    RefreshProperties(System.ComponentModel.RefreshProperties.All)> Public Property Format() As ReportFormats
        Get
            Return m_nFormat
        End Get
        Set(ByVal Value As ReportFormats)
            ' RefreshProperties.All makes the grid re-query browsability, so FormatCustom
            ' appears or disappears with this value.
            m_nFormat = Value

            'Reset the format custom property
            If m_nFormat <> ReportFormats.Custom Then
                m_szFormatCustom = Nothing
            End If
        End Set
    End Property
    ''' <summary>
    ''' FormatCustom is ignored unless Format is already Custom, so Format must be set first.
    ''' Setting Format to anything else clears it.
    ''' </summary>
    <Category("Data Format")> Public Property FormatCustom() As String
        Get
            Return m_szFormatCustom
        End Get
        Set(ByVal Value As String)

            'Only set the custom format if the Format is set to custom
            If m_nFormat = ReportFormats.Custom Then
                m_szFormatCustom = Value
            End If
        End Set
    End Property
    <Category("Data Format")> Public Property DecimalPlaces() As Integer
        Get
            Return m_nDecimalPlaces
        End Get
        Set(ByVal Value As Integer)
            ' Values outside 0 to 15 are ignored without error, keeping the previous value.
            If Value >= 0 AndAlso Value <= 15 Then
                m_nDecimalPlaces = Value
            End If
        End Set
    End Property

    Protected Overrides Function GetUpdateCommand() As OleDbCommand
        'get the base command which is present
        Dim objCommand As OleDbCommand

        'Save the datatype so that we don't try to put a custom format on a type
        'that doesn't allow one.
        Dim bAllowCustomFormat As Boolean
        '

        objCommand = MyBase.GetUpdateCommand()

        With objCommand

            'Set parameter values
            '
            .Parameters("bSuppressDuplicates").Value = m_bHideDups
            ' An available field must be set before saving; its ID and defaults are read here
            ' and below.
            .Parameters("nFieldID").Value = m_objField.ID
            If m_szPivotColumnValue Is Nothing OrElse m_szPivotColumnValue.Length = 0 Then
                ' Nothing and an empty string both save as an empty string.
                .Parameters("szPivotColumnValue").Value = ""
            Else
                .Parameters("szPivotColumnValue").Value = m_szPivotColumnValue
            End If

            'Need to check whether parameters with the following names are
            'contained in the collection because the stored procedure in use might not have them as parameters.
            '
            If .Parameters.Contains("nFormat") Then
                'Determine whether to set the formatting values
                If m_objField.Format = m_nFormat Then
                    ' -1 is written when the format equals the available field's own format,
                    ' so only an override is stored as a value.
                    .Parameters("nFormat").Value = -1
                Else
                    .Parameters("nFormat").Value = m_nFormat
                End If
            End If

            If .Parameters.Contains("nDecimalPlaces") Then

                ' Decimal places are stored only for Integer and Decimal fields, and only when
                ' they differ from the field's default; otherwise -1.
                Select Case m_objField.DataType()
                    Case ReportDataTypes.Integer, ReportDataTypes.Decimal       'type must be integer OR decimal
                        'Only save the DecimalPlaces value if it differs from the field's default
                        If m_objField.DecimalPlaces = m_nDecimalPlaces Then
                            .Parameters("nDecimalPlaces").Value = -1
                        Else
                            .Parameters("nDecimalPlaces").Value = m_nDecimalPlaces
                        End If
                    Case Else
                        .Parameters("nDecimalPlaces").Value = -1
                End Select
            End If

            'Don't save the custom format value if the datatype doesn't allow it.
            '
            If .Parameters.Contains("szCustomFormat") Then

                ' The custom format is saved only when the type allows it, Format is Custom,
                ' the text is non-empty and it differs from the field's default, case included.
                ' For example, 'mm/dd' against a default of 'MM/DD' is saved as 'mm/dd'.
                Select Case m_objField.DataType()
                    Case ReportDataTypes.Fixed, ReportDataTypes.String
                        bAllowCustomFormat = False
                    Case Else
                        bAllowCustomFormat = (m_nFormat = ReportFormats.Custom)
                End Select

                'Only save the custom format value is custom formatting is allowed
                If bAllowCustomFormat AndAlso Not StringEmpty(m_szFormatCustom) AndAlso _
                    String.Compare(m_objField.FormatCustom(), m_szFormatCustom, False) <> 0 Then
                    .Parameters("szCustomFormat").Value() = m_szFormatCustom
                Else
                    .Parameters("szCustomFormat").Value() = ""
                End If
            End If


        End With

        Return (objCommand)
    End Function

    Protected Friend Overrides Sub LoadData(ByVal dr As System.Data.DataRow)
        Dim objAvailableFields As CAvailableFields
        Dim ColSuggestedFormats As ArrayList

        Try

            'Load base properties
            MyBase.LoadData(dr)

            With dr.Table.Columns

                'Load object-specific data
                If .Contains("FieldID") Then

                    ' The field is looked up by ID in the report's available fields. It is
                    ' loaded before the format so the format check below can use it.
                    objAvailableFields = Parent.Parent.Parent.AvailableFields
                    m_objField = objAvailableFields.Find(Convert.ToInt32(dr("FieldID")))
                End If

                If .Contains("SuppressDuplicates") Then m_bHideDups = Convert.ToBoolean(NullToValue(dr("SuppressDuplicates"), False))

                ' DBNull.ToString gives an empty string, so a null column loads as "" rather
                ' than Nothing.
                If .Contains("PivotColumnValue") Then m_szPivotColumnValue = dr("PivotColumnValue").ToString

                'Set the format value if the value in the database is both not null and
                'a valid format for the field's datatype. There will be cases where 0:Fixed
                'is set from the database, but a 13:Integer field is present. For those cases
                'the Format value will be defaulted to ReportFormats.General.
                '
                If .Contains("Format") AndAlso Not dr.IsNull("Format") Then
                    Dim nFormat As ReportFormats = CType(dr("Format"), ReportFormats)

                    ColSuggestedFormats = FormatListingByDatatype(m_objField)
                    If ColSuggestedFormats.Contains(nFormat) Then
                        m_nFormat = nFormat
                    Else
                        m_nFormat = ReportFormats.General
                    End If
                ElseIf m_objField Is Nothing Then   'need to default format if m_objField is nothing
                    m_nFormat = ReportFormats.General
                Else
                    m_nFormat = m_objField.Format()
                End If

                ' A null column falls back to the field's default, or 0 with no field. The
                ' loaded value is not range-checked the way the DecimalPlaces setter checks
                ' it.
                If .Contains("DecimalPlaces") AndAlso Not dr.IsNull("DecimalPlaces") Then
                    m_nDecimalPlaces = Convert.ToInt32(dr("DecimalPlaces"))
                ElseIf m_objField Is Nothing Then   'need to default decimal places if m_objField is nothing
                    m_nDecimalPlaces = 0
                Else
                    m_nDecimalPlaces = m_objField.DecimalPlaces()
                End If

                'Use FormatCustom value if set
                '
                If .Contains("CustomFormat") AndAlso Not dr.IsNull("CustomFormat") Then
                    m_szFormatCustom = dr("CustomFormat").ToString
                ElseIf m_objField Is Nothing Then   'need to default m_szFormatCustom if m_objField is nothing
                    m_szFormatCustom = Nothing
                Else
                    m_szFormatCustom = m_objField.FormatCustom
                End If

            End With

        Catch e As Exception
            Throw New ReportEngineException(e)
        End Try

    End Sub

    'This variable will be set in CRE.vb to store the field in the data table used as
    'the DataField
    '
    Dim m_szDataTableField As String
    Friend Property DataTableField() As String
        Get
            Return m_szDataTableField
        End Get
        Set(ByVal Value As String)
            m_szDataTableField = Value
        End Set
    End Property

    Protected Overrides Sub SetupARField(ByVal objARField As ARControl)
        Dim objTextBox As DataDynamics.ActiveReports.TextBox = DirectCast(objARField, DataDynamics.ActiveReports.TextBox)

        ' Base setup runs first; the data binding and output format are then applied to the
        ' same text box.
        MyBase.SetupARField(objARField)

        'Set the data field
        With objTextBox
            .DataField = m_szDataTableField
            .OutputFormat() = FormatStringFromField(m_objField, m_nFormat, m_nDecimalPlaces, m_szFormatCustom)
        End With
    End Sub

    'We're affecting the serialization process, so add our class-specific values to the dictionary
    '
    Public Overrides Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)

        With info
            .AddValue("HideDuplicates", m_bHideDups)
            ' The available field must be set. Only its ID is stored, and it is looked up
            ' again by ID on deserialization.
            .AddValue("AvailableFieldID", m_objField.ID)
            .AddValue("PivotValue", m_szPivotColumnValue)
            .AddValue("Format", CType(m_nFormat, Integer))
            .AddValue("CustomFormat", m_szFormatCustom)
            .AddValue("DecimalPlaces", m_nDecimalPlaces)
        End With

        'Save the base information
        MyBase.GetObjectData(info, context)
    End Sub

    'Construct this class from a de-serialization process
    '
    Protected Sub New(ByVal Info As System.Runtime.Serialization.SerializationInfo, ByVal Context As System.Runtime.Serialization.StreamingContext)
        ' The base constructor runs first. The field lookup below goes through
        ' Parent.Parent.Parent, so the parent chain must already be restored.
        MyBase.New(Info, Context)

        Dim nItemID As Integer

        ' Keys must match the names written in GetObjectData.
        With Info

            'Read back the values
            nItemID = .GetInt32("AvailableFieldID")
            m_objField = Parent.Parent.Parent.AvailableFields.Find(nItemID)

            m_bHideDups = .GetBoolean("HideDuplicates")

            m_szPivotColumnValue = .GetString("PivotValue")
            m_nFormat = CType(.GetInt32("Format"), ReportFormats)
            m_szFormatCustom = .GetString("CustomFormat")
            m_nDecimalPlaces = .GetInt32("DecimalPlaces")
        End With

    End Sub

End Class 'CFieldDatabase 
