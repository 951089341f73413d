' Describes the report's detail band. It keeps the column layout and keep-together settings, adds
' them to the base update command, reloads them from a data row, and copies them onto an
' ActiveReports Detail section when the report is built. It also holds two snapshots of field
' values, one for the current record and one for the record before it, so callers can ask whether
' a field repeats the previous value. SetupARSection resets both snapshots, so every build starts
' with no previous record. DuplicatesSetValue must then run once per record, at least twice,
' before Duplicates can return True.
Option Strict On
Option Explicit On

Imports System.Data.OleDb
Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports ARDataDynamic = DataDynamics.ActiveReports
Imports GARMEREX.Infrastructure.Utilities
Imports System.Collections.Specialized

Public Class CSectionDetail
    Inherits CSection

    '************************************************************************
    ' Member variables and properties
    '
    Private m_nColumnCount As Integer
    Private m_sColumnSpacing As Single
    Private m_nColumnDirection As ReportColumnDirection
    Private m_bKeepTogether As Boolean

    ''' <summary>
    ''' Field values of the record most recently passed to DuplicatesSetValue, keyed by field name
    ''' and stored as strings; Nothing until the first call and again after SetupARSection.
    ''' </summary>
    Private m_objNVCurrent As NameValueCollection
    ''' <summary>
    ''' The snapshot that was current before the last DuplicatesSetValue call; Nothing until two
    ''' records have been captured, and again after DuplicatesClear or SetupARSection.
    ''' </summary>
    Private m_objNVPrevious As NameValueCollection


    '************************************************************************
    ' Construction and destruction

    Friend Sub New(ByVal objReport As CReport)

        MyBase.New(objReport, ReportSectionType.Detail)
        ' Specified by ActiveReports
        m_nColumnCount = 1
        m_sColumnSpacing = 0
        m_nColumnDirection = ReportColumnDirection.DownAcross
        m_bKeepTogether = True
    End Sub

    '************************************************************************
    'Properties

    <System.ComponentModel.DefaultValue(1), _
        System.ComponentModel.Category("Columns")> _
     Public Property ColumnCount() As Integer
        Get
            Return m_nColumnCount
        End Get
        Set(ByVal Value As Integer)
            m_nColumnCount = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(0.0F), _
     System.ComponentModel.Category("Columns")> _
     Public Property ColumnSpacing() As Single
        Get
            Return m_sColumnSpacing
        End Get
        Set(ByVal Value As Single)
            m_sColumnSpacing = Value
        End Set
    End Property


    <System.ComponentModel.DefaultValue(GetType(ReportColumnDirection), "DownAcross"), _
     System.ComponentModel.Category("Columns")> _
       Public Property ColumnDirection() As ReportColumnDirection
        Get
            Return m_nColumnDirection
        End Get
        Set(ByVal Value As ReportColumnDirection)
            m_nColumnDirection = Value
        End Set
    End Property

    <System.ComponentModel.Category("Section"), _
              System.ComponentModel.DefaultValue(True)> _
              Public Property KeepTogether() As Boolean
        Get
            Return m_bKeepTogether
        End Get
        Set(ByVal Value As Boolean)
            m_bKeepTogether = Value
        End Set
    End Property

    Protected Overrides Function GetUpdateCommand() As OleDbCommand

        Dim objCmd As OleDbCommand

        ' The base command is fetched first so its shared parameters are filled; each name set
        ' below must exist in that command, or the named parameter lookup throws.
        objCmd = MyBase.GetUpdateCommand

        With objCmd
            .Parameters("nColumnCount").Value = m_nColumnCount
            .Parameters("nColumnSpacing").Value = m_sColumnSpacing
            .Parameters("nColumnDirection").Value = m_nColumnDirection
            .Parameters("bKeepTogetherDetail").Value = m_bKeepTogether
        End With

        Return objCmd

    End Function

    Protected Friend Overrides Sub LoadData(ByVal dr As System.Data.DataRow)

        Dim dc As DataColumnCollection

        Try

            MyBase.LoadData(dr)
            dc = dr.Table.Columns

            ' Each column is optional, so a row whose table lacks it keeps the current value; a
            ' column that is present but null takes the default instead, e.g. a null ColumnCount
            ' gives 1.
            If dc.Contains("ColumnCount") Then
                m_nColumnCount = Convert.ToInt32(NullToValue(dr.Item("ColumnCount"), 1))
            End If
            If dc.Contains("ColumnSpacing") Then
                m_sColumnSpacing = Convert.ToSingle(NullToValue(dr.Item("ColumnSpacing"), 0))
            End If
            If dc.Contains("ColumnDirection") Then
                m_nColumnDirection = CType(NullToValue(dr.Item("ColumnDirection"), ReportColumnDirection.DownAcross), ReportColumnDirection)
            End If

            If dc.Contains("KeepTogetherDetail") Then
                m_bKeepTogether = Convert.ToBoolean(NullToValue(dr.Item("KeepTogetherDetail"), True))
            End If


        Catch e As Exception
            ' Any failure, whether in the base LoadData or in a conversion that fails, surfaces as
            ' a ReportEngineException wrapping the original exception.
            Throw New ReportEngineException(e)
        End Try

    End Sub ' LoadData

    Friend Sub DuplicatesSetValue(ByVal objFieldList As ARDataDynamic.FieldCollection)

        ' Rotates the snapshots: the old previous collection is emptied and dropped, the current
        ' one becomes previous, and a fresh collection captures this record. Example: after
        ' records A then B, previous holds A's values and current holds B's.
        If Not m_objNVPrevious Is Nothing Then
            m_objNVPrevious.Clear()
        End If
        m_objNVPrevious = Nothing
        m_objNVPrevious = m_objNVCurrent

        m_objNVCurrent = New NameValueCollection()
        Dim objField As ARDataDynamic.Field
        For i As Integer = 0 To objFieldList.Count - 1
            objField = objFieldList(i)
            ' Set overwrites an existing key, so if two fields share a name only the later value
            ' is kept; NameValueCollection keys are case-insensitive by default.
            m_objNVCurrent.Set(objField.Name, objField.Value.ToString)
        Next

    End Sub

    Friend Sub DuplicatesClear()
        ' Only the previous snapshot is dropped, so Duplicates returns False until the next
        ' DuplicatesSetValue call rotates a new previous snapshot in.
        m_objNVPrevious = Nothing
    End Sub

    Friend Function Duplicates(ByVal szFieldName As String) As Boolean

        ' With fewer than two records captured there is nothing to compare, so the field is
        ' treated as not repeated.
        If m_objNVPrevious Is Nothing OrElse m_objNVCurrent Is Nothing Then

            Return False ' Always display
        End If

        ' Compares the stored strings case-sensitively; a name missing from both snapshots gives
        ' Nothing on both sides, which String.Compare treats as equal, so the result is True.
        Return String.Compare(m_objNVPrevious(szFieldName), m_objNVCurrent(szFieldName)) = 0
    End Function

    '***********************************************************************
    'Access to ActiveReports objects
    '

    Protected Overrides Sub SetupARSection(ByVal objARSection As ARDataDynamic.Section)
        Dim objARDetail As ARDataDynamic.Detail = CType(objARSection, ARDataDynamic.Detail)
        With objARDetail
            .ColumnCount = m_nColumnCount
            .ColumnSpacing = m_sColumnSpacing
            .KeepTogether = m_bKeepTogether
            ' The enum is converted by numeric value, so ReportColumnDirection must keep the same
            ' numbers as the ActiveReports ColumnDirection.
            .ColumnDirection = CType(m_nColumnDirection, ARDataDynamic.ColumnDirection)
            ' Clearing both snapshots here keeps duplicate checks in a new run from comparing
            ' against records from an earlier run.
            m_objNVCurrent = Nothing
            m_objNVPrevious = Nothing

        End With
        ' Base setup runs only after the detail-specific settings have been applied.
        MyBase.SetupARSection(objARSection)
    End Sub

End Class
