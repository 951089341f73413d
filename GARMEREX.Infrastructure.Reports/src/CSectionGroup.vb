' Holds the settings shared by group headers and footers: the group's position, page and column
' breaks, repeat style and column layout. Subclasses extend the update command built here and call
' this LoadData before they read their own columns. The break and repeat setters do nothing while
' the parent report is read-only, but ColumnLayout can always be changed.
Option Strict On
Option Explicit On

Imports System.Data.OleDb
Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports GARMEREX.Infrastructure.Utilities

Public MustInherit Class CSectionGroup
    Inherits CSection

    '************************************************************************
    ' Member variables and properties
    '
    Dim m_nKey As Integer
    ''' <summary>
    ''' Key value held for other code in the assembly; this class neither saves nor loads it.
    ''' </summary>
    Friend Property Key() As Integer
        Get
            Return m_nKey
        End Get
        Set(ByVal Value As Integer)
            m_nKey = Value
        End Set
    End Property

    Public Sub New(ByVal Report As CReport, ByVal SectionType As ReportSectionType)

        MyBase.New(Report, SectionType)
    End Sub

    '************************************************************************
    ' Properties
    Private m_nPosition As Integer = -1 'The group number this group corresponds to
    ''' <summary>
    ''' Set by the owner to the group's index among groups; it stays -1 until set, is written to the
    ''' nPosition parameter on save, and has no getter.
    ''' </summary>
    Friend WriteOnly Property Position() As Integer
        Set(ByVal Value As Integer)
            m_nPosition = Value
        End Set
    End Property

    Private m_nPageBreak As ReportPageBreak
    ''' <summary>
    ''' Column breaks reuse the ReportPageBreak enum; subclasses cast it to NewColumn by
    ''' numeric value.
    ''' </summary>
    Private m_nColumnBreak As ReportPageBreak
    Private m_nRepeat As ReportRepeat
    ''' <summary>
    ''' ColumnLayout defaults to True, and a null ColumnLayout column on load gives True as well.
    ''' </summary>
    Private m_bColumnLayout As Boolean = True

    <System.ComponentModel.Category("Group Section"), _
    System.ComponentModel.DefaultValue(GetType(ReportPageBreak), "None"), _
    System.ComponentModel.TypeConverter(GetType(GARMEREXEnumAlphabeticalConverter))> _
     Public Property PageBreak() As ReportPageBreak
        Get
            Return m_nPageBreak
        End Get
        Set(ByVal Value As ReportPageBreak)
            ' Writes are silently ignored while the parent report is read-only, so an edit made in
            ' a property grid leaves the old value in place.
            If Parent().ReadOnly Then Return
            m_nPageBreak = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(GetType(ReportPageBreak), "None"), _
    System.ComponentModel.Category("Group Section"), _
    System.ComponentModel.TypeConverter(GetType(GARMEREXEnumAlphabeticalConverter))> _
    Public Property ColumnBreak() As ReportPageBreak
        Get
            Return m_nColumnBreak
        End Get
        Set(ByVal Value As ReportPageBreak)
            If Parent().ReadOnly Then Return
            m_nColumnBreak = Value
        End Set
    End Property


    <System.ComponentModel.DefaultValue(GetType(ReportRepeat), "None"), _
     System.ComponentModel.TypeConverter(GetType(GARMEREXEnumAlphabeticalConverter)), _
     System.ComponentModel.Category("Group Section")> _
      Public Property Repeat() As ReportRepeat
        Get
            Return m_nRepeat
        End Get
        Set(ByVal Value As ReportRepeat)
            If Parent().ReadOnly Then Return
            m_nRepeat = Value
        End Set
    End Property


    <System.ComponentModel.DefaultValue(True), _
     System.ComponentModel.Category("Group Section")> _
     Public Property ColumnLayout() As Boolean
        Get
            Return m_bColumnLayout
        End Get
        Set(ByVal Value As Boolean)
            m_bColumnLayout = Value
        End Set
    End Property

    '************************************************************************
    'Database functions
    '
    Protected Overrides Function GetUpdateCommand() As OleDbCommand

        Dim objCmd As OleDbCommand

        objCmd = MyBase.GetUpdateCommand

        With objCmd
            ' Each parameter name must exist in the command returned by the base class.
            .Parameters("nPosition").Value = m_nPosition
            .Parameters("nPageBreak").Value = m_nPageBreak
            .Parameters("nColumnBreak").Value = m_nColumnBreak
            .Parameters("nRepeat").Value = m_nRepeat
            .Parameters("bColumnLayout").Value = m_bColumnLayout
        End With

        Return objCmd

    End Function

    Protected Friend Overrides Sub LoadData(ByVal dr As System.Data.DataRow)

        Dim dc As DataColumnCollection

        Try

            ' Base fields load first; each group column is read only if the row's table has it,
            ' and a null value falls back to None or, for ColumnLayout, True.
            MyBase.LoadData(dr)
            dc = dr.Table.Columns
            If dc.Contains("PageBreak") Then
                m_nPageBreak = CType(NullToValue(dr.Item("PageBreak"), ReportPageBreak.None), ReportPageBreak)
            End If
            If dc.Contains("ColumnBreak") Then
                m_nColumnBreak = CType(NullToValue(dr.Item("ColumnBreak"), ReportPageBreak.None), ReportPageBreak)
            End If
            If dc.Contains("Repeat") Then
                m_nRepeat = CType(NullToValue(dr.Item("Repeat"), ReportRepeat.None), ReportRepeat)
            End If
            If dc.Contains("ColumnLayout") Then
                m_bColumnLayout = Convert.ToBoolean(NullToValue(dr.Item("ColumnLayout"), True))
            End If


        Catch e As Exception
            ' Any load failure is rethrown wrapped in ReportEngineException.
            Throw New ReportEngineException(e)
        End Try

    End Sub ' LoadData


End Class
