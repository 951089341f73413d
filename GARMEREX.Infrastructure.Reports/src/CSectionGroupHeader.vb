' Configures a group header band: the database field the group breaks on, an optional pivot column
' value, the sort order, and how the group is kept together. It saves and reloads these settings,
' resolving the stored field ID through the report's available fields on load. At build time it
' points the ActiveReports GroupHeader at DataTableField, a column name that other code in the
' assembly sets. The AvailableField and PivotValue setters check the field and value as a pair
' through DatabaseFieldValid, and GetBrowseable hides PivotValue unless the chosen field is a
' pivot field.
Option Strict On
Option Explicit On

Imports System.Data.OleDb
Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports ARDataDynamic = DataDynamics.ActiveReports
Imports GARMEREX.Infrastructure.Utilities


<System.ComponentModel.DefaultProperty("AvailableField")> _
Public Class CSectionGroupHeader
    Inherits CSectionGroup

    '************************************************************************
    ' Member variables and properties
    '

    Private m_objAvailableField As CAvailableField 'Available database field for group
    Private m_nGroupTogether As ReportGroupTogether 'How should group be kept together
    Private m_bSortAscending As Boolean 'Sort ascending or decending in group
    Private m_szPivotColumnValue As String 'if group is based on a pivottable, this holds the value the group is for
    Private m_szDataTableField As String    ' the name of the field in the datatable corresponding to the available field, pivot column appended if required

    '************************************************************************
    ' Overrides

    Protected Overrides Function GetBrowseable(ByVal objProp As System.ComponentModel.PropertyDescriptor) As Boolean
        'Don't display pivotcolumnvalue if AvailableField is not a pivotcolumn
        If String.Compare(objProp.Name, "PIVOTVALUE", True) = 0 Then
            ' PivotValue is shown only when a field is chosen and that field is a pivot field;
            ' every other property follows the base rule.
            If m_objAvailableField Is Nothing OrElse Not m_objAvailableField.PivotValue Then
                Return False
            End If
            Return True
        End If
        Return MyBase.GetBrowseable(objProp)
    End Function

    Protected Overrides Function GetIntelligentName(ByVal objProp As System.ComponentModel.PropertyDescriptor) As String
        ' Tries a name built from the chosen field first and falls back to the base name when that
        ' gives Nothing.
        Dim szName As String = GetDescriptionWithAvailableField(objProp, m_objAvailableField)

        If szName Is Nothing Then
            szName = MyBase.GetIntelligentName(objProp)
        End If

        Return szName
    End Function


    '************************************************************************
    ' Construction and destruction

    Public Sub New(ByVal Report As CReport)

        MyBase.New(Report, ReportSectionType.GroupHeader)
        ' Ascending is the constructor default, but a null SortAscending column on load gives
        ' False.
        m_bSortAscending = True ' Default Ascending Order
    End Sub

    Public Shadows Sub Dispose()

        MyBase.Dispose()
        ' Only the reference is dropped after the base dispose; the field object is not disposed
        ' here.
        m_objAvailableField = Nothing
    End Sub

    '************************************************************************
    'Properties

    <System.ComponentModel.TypeConverter(GetType(CAvailableFieldTypeConverter)), _
     System.ComponentModel.Category("(Type)"), _
     System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.All)> _
    Public Property AvailableField() As CAvailableField
        Get
            Return m_objAvailableField
        End Get
        Set(ByVal Value As CAvailableField)
            If Parent().ReadOnly Then Return
            m_objAvailableField = Value
            ' After a field change, the stored pivot value is rechecked against the new field; if
            ' the pair comes back Null, PivotNull or PivotNonNumeric, the pivot value is cleared,
            ' and any other result keeps it.
            Select Case DatabaseFieldValid(m_objAvailableField, m_szPivotColumnValue, False)
                Case GARMEREXDatabaseFieldValidConstants.Null, GARMEREXDatabaseFieldValidConstants.PivotNull, _
                     GARMEREXDatabaseFieldValidConstants.PivotNonNumeric
                    m_szPivotColumnValue = Nothing
            End Select
            ' Refresh makes the property grid re-read this object's descriptors, so PivotValue
            ' appears or disappears to match the new field.
            System.ComponentModel.TypeDescriptor.Refresh(Me)
        End Set
    End Property

    <System.ComponentModel.Category("(Type)"), _
     System.ComponentModel.RefreshProperties(System.ComponentModel.RefreshProperties.Repaint)> _
    Public Property PivotValue() As String
        Get
            Return m_szPivotColumnValue
        End Get
        Set(ByVal Value As String)
            If Parent().ReadOnly Then Return
            ' A value is accepted only when it forms a Valid pair with the current field;
            ' otherwise it is dropped without an error and the old value stays.
            If DatabaseFieldValid(m_objAvailableField, Value, False) = GARMEREXDatabaseFieldValidConstants.Valid Then
                m_szPivotColumnValue = Value
            End If
        End Set
    End Property


    <System.ComponentModel.Category("Group Section"), _
     System.ComponentModel.DefaultValue(GetType(ReportGroupTogether), "None"), _
     System.ComponentModel.TypeConverter(GetType(GARMEREXEnumAlphabeticalConverter))> _
     Public Property GroupTogether() As ReportGroupTogether
        Get
            Return m_nGroupTogether
        End Get
        Set(ByVal Value As ReportGroupTogether)
            If Parent().ReadOnly Then Return
            m_nGroupTogether = Value
        End Set
    End Property


    <System.ComponentModel.Category("Group Section"), _
     System.ComponentModel.DefaultValue(True)> _
     Public Property SortAscending() As Boolean
        Get
            Return m_bSortAscending
        End Get
        Set(ByVal Value As Boolean)
            If Parent().ReadOnly Then Return
            m_bSortAscending = Value
        End Set
    End Property

    Protected Overrides Function GetUpdateCommand() As OleDbCommand

        Dim objCmd As OleDbCommand

        objCmd = MyBase.GetUpdateCommand

        With objCmd
            ' A missing field is saved as ID 0, the same value that a null FieldID falls back to
            ' on load.
            .Parameters("nFieldID").Value = If(m_objAvailableField Is Nothing, 0, m_objAvailableField.ID)
            .Parameters("nGroupTogether").Value = m_nGroupTogether
            .Parameters("bSortAscending").Value = m_bSortAscending
            ' The pivot value is stored only for pivot fields; for any other field an empty string
            ' is written, whatever value is held.
            If m_objAvailableField Is Nothing OrElse Not m_objAvailableField.PivotValue Then
                .Parameters("szPivotColumnValue").Value = ""
            Else
                .Parameters("szPivotColumnValue").Value = m_szPivotColumnValue
            End If
        End With

        Return objCmd

    End Function

    Protected Friend Overrides Sub LoadData(ByVal dr As System.Data.DataRow)

        Dim dc As DataColumnCollection

        Try

            MyBase.LoadData(dr)
            dc = dr.Table.Columns

            If dc.Contains("GroupTogether") Then
                m_nGroupTogether = CType(NullToValue(dr.Item("GroupTogether"), ReportGroupTogether.None), ReportGroupTogether)
            End If

            If dc.Contains("SortAscending") Then
                ' The null default here is False, not the True that the constructor uses.
                m_bSortAscending = Convert.ToBoolean(NullToValue(dr.Item("SortAscending"), False))
            End If
            If dc.Contains("FieldID") Then
                ' The field comes from the grandparent's AvailableFields.Find, using the stored ID
                ' or 0 when the column is null.
                m_objAvailableField = Parent().Parent.AvailableFields.Find(Convert.ToInt32(NullToValue(dr.Item("FieldID"), 0)))
            End If

            If dc.Contains("PivotColumnValue") Then
                m_szPivotColumnValue = Convert.ToString(NullToValue(dr.Item("PivotColumnValue"), Nothing))
            End If

        Catch e As Exception
            ' Any load failure is rethrown wrapped in ReportEngineException.
            Throw New ReportEngineException(e)
        End Try

    End Sub ' LoadData

    ''' <summary>
    ''' Name of the data-table column the group breaks on; SetupARSection passes it to the
    ''' GroupHeader as DataField.
    ''' </summary>
    Friend Property DataTableField() As String
        Get
            Return m_szDataTableField
        End Get
        Set(ByVal value As String)
            m_szDataTableField = value
        End Set
    End Property

    Protected Overrides Sub SetupARSection(ByVal objARSection As ARDataDynamic.Section)
        Dim objARGroupHeader As ARDataDynamic.GroupHeader = CType(objARSection, ARDataDynamic.GroupHeader)
        With objARGroupHeader
            .DataField = m_szDataTableField
            ' These CType casts convert enums by numeric value, so the report's own enums must
            ' keep the same numbers as the ActiveReports ones.
            .RepeatStyle = CType(Repeat, ARDataDynamic.RepeatStyle)
            .NewPage = CType(PageBreak, ARDataDynamic.NewPage)
            .NewColumn = CType(ColumnBreak, ARDataDynamic.NewColumn)
            .ColumnLayout = ColumnLayout
            .GroupKeepTogether = CType(m_nGroupTogether, ARDataDynamic.GroupKeepTogether)
            ' FirstDetail also turns on ColumnGroupKeepTogether; any other choice leaves that
            ' setting as the ActiveReports section already has it.
            If .GroupKeepTogether = ARDataDynamic.GroupKeepTogether.FirstDetail Then
                .ColumnGroupKeepTogether = True
            End If
        End With
        ' Base setup runs after the header-specific values have been applied.
        MyBase.SetupARSection(objARSection)
    End Sub

End Class
