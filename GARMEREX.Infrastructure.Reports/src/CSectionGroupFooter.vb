' Configures a group footer band. It adds a print-at-bottom flag to the shared group settings,
' saves and reloads that flag, and, when the report is built, applies the footer's break, layout
' and flag settings to an ActiveReports GroupFooter.
Option Strict On
Option Explicit On

Imports System.Data.OleDb
Imports GARMEREX.Infrastructure.ADO.OLEDB
Imports ARDataDynamic = DataDynamics.ActiveReports
Imports GARMEREX.Infrastructure.Utilities

Public Class CSectionGroupFooter
    Inherits CSectionGroup

    '************************************************************************
    ' Member variables and properties
    '
    Private m_bPrintAtBottom As Boolean 'Print group footer at bottom of page (not after last group)


    '************************************************************************
    ' Construction and destruction

    Public Sub New(ByVal Report As CReport)

        ' After base construction the height is set to zero, so a new footer takes no space until
        ' it is sized.
        MyBase.New(Report, ReportSectionType.GroupFooter)
        ' Specified by ActiveReports
        Height = 0
    End Sub

    Public Shadows Sub Dispose()
        MyBase.Dispose()
    End Sub

    '************************************************************************
    'Properties

    <System.ComponentModel.DefaultValue(False), _
     System.ComponentModel.Category("Group Section")> _
     Public Property PrintAtBottom() As Boolean
        Get
            Return m_bPrintAtBottom
        End Get
        Set(ByVal Value As Boolean)
            ' Ignored while the parent report is read-only, like the other group setters.
            If Parent().ReadOnly Then Return
            m_bPrintAtBottom = Value
        End Set
    End Property

    Protected Overrides Function GetUpdateCommand() As OleDbCommand

        Dim objCmd As OleDbCommand

        objCmd = MyBase.GetUpdateCommand

        With objCmd
            .Parameters("bPrintAtBottom").Value = m_bPrintAtBottom
        End With

        Return objCmd

    End Function

    Protected Friend Overrides Sub LoadData(ByVal dr As System.Data.DataRow)

        Dim dc As DataColumnCollection

        Try

            MyBase.LoadData(dr)
            dc = dr.Table.Columns

            If dc.Contains("PrintAtBottom") Then
                ' A missing column keeps the current value; a null one gives False.
                m_bPrintAtBottom = Convert.ToBoolean(NullToValue(dr.Item("PrintAtBottom"), False))
            End If

        Catch e As Exception
            Throw New ReportEngineException(e)
        End Try

    End Sub ' LoadData

    '***********************************************************************
    'Access to ActiveReports objects
    '

    Protected Overrides Sub SetupARSection(ByVal objARSection As ARDataDynamic.Section)
        Dim objARGroupFooter As ARDataDynamic.GroupFooter = CType(objARSection, ARDataDynamic.GroupFooter)
        With objARGroupFooter
            .PrintAtBottom = m_bPrintAtBottom
            ' PageBreak and ColumnBreak both hold ReportPageBreak values and are cast by number to
            ' the ActiveReports NewPage and NewColumn enums.
            .NewPage = CType(PageBreak, ARDataDynamic.NewPage)
            .NewColumn = CType(ColumnBreak, ARDataDynamic.NewColumn)
            .ColumnLayout = ColumnLayout
        End With
        ' Base setup runs last, after the footer-specific values have been applied.
        MyBase.SetupARSection(objARSection)
    End Sub


End Class
