#Region "Imports"

Imports DataDynamics.ActiveReports.Toolbox
#End Region

Partial Public Class frmReportDesigner
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom


#Region "Variables"
    Private m_nGarmerexFieldType As ReportFieldTypes
    'Used to signify that user has clicked drawn a control using the menu or alternate method.
    Private m_bLoading As Boolean
    'Defines the report being designed
    Private m_objReport As CReport
    ''' <summary>
    ''' This is an instance field, so it starts at zero for each new designer window rather than
    ''' being shared between open windows.
    ''' </summary>
    Private m_nFieldCount As Integer = 0
#End Region

#Region "Constants"
    'Added this constant to define the '<Undefined Database Field>' as a string constant
    Private Const mc_szUndefinedDBField As String = "<Undefined Database Field>"
    'Added this constant to define the '<Undefined Pivot Field>' as a string constant
    Private Const mc_szUndefinedPivotField As String = "<Undefined Pivot Field>"
    'Designates the text of the group header in drawing mode.
    Private Const mc_szUndefinedGroupHeader As String = "Undefined"
    ''' <summary>
    ''' This has the same text "Undefined" as mc_szUndefinedGroupHeader, so comparing against
    ''' these strings alone cannot tell a pivot placeholder from a group header placeholder.
    ''' </summary>
    Private Const mc_szUndefinedPivot As String = "Undefined"
    'Added this constant to address the text of the group header
    Private Const mc_szGroupHeaderPrefix As String = "Header_"
    'Added this constant to address the text of the group footer
    Private Const mc_szGroupFooterPrefix As String = "Footer_"
    ' Added this constant to name the ____Temp group created when groups must be rearranged
    Private Const mc_szGroupTempName As String = "____TEMP"
    Private Const mc_szFieldName As String = "GARMEREXField"
    'Designates the length of the group name (in characters)
    Private Const mc_nGroupNameLength As Integer = 11
#End Region

    ''' <summary>
    ''' InitializeComponent creates every control field, so it must run first. If SetupForm ran
    ''' earlier, the designer, toolbars and property grid it works with would still be Nothing.
    ''' </summary>
    Public Sub New(ByVal objReport As CReport)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SetupForm(objReport)
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose. When disposing is False the
        ' call comes from the finalizer, and those objects may already be collected, so they
        ' are left alone.
        If disposing Then
            ' components stays Nothing unless the designer code assigns a container, so this
            ' check keeps Dispose from raising a NullReferenceException.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is always disposed, whether or not disposing is True, so its own
        ' resources are released in both paths.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Handles clauses bind to controls through these WithEvents fields. Assigning a new
    ''' instance to one moves its handlers from the old control to the new one.
    ''' </summary>
    Friend WithEvents ImgReport As System.Windows.Forms.ImageList
    Friend WithEvents Imgtoolbox As System.Windows.Forms.ImageList
    Friend WithEvents ImgLayout As System.Windows.Forms.ImageList
    Friend WithEvents tlbLayout As System.Windows.Forms.ToolBar
    Friend WithEvents tbbAligntoGrid As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLine1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignLefts As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignCenters As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignRights As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLine2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignTops As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignMiddles As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignBottoms As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLine3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbMakeSameWidth As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSizeToGrid As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbMakeSameHeight As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbMakeSameSize As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLine4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbMakeHorizSpaceEqual As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbIncreaseHorizSpace As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbDecreaseHorizSpace As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbRemoveHorizSpace As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLine5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbMakeVertSpaceEqual As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbIncreaseVertSpace As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbDecreaseVertSpace As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbRemoveVertSpace As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLine6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCenterHoriz As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCenterVert As System.Windows.Forms.ToolBarButton
    Friend WithEvents pnlToolbar As System.Windows.Forms.Panel
    Friend WithEvents cboFont As GARMEREX.Infrastructure.Controls.GARMEREXComboBox

End Class
