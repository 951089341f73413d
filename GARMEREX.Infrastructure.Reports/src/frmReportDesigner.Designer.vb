Imports DataDynamics.ActiveReports.Design
Imports System.Drawing.Printing
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Controls.GARMEREXTextbox
Imports GARMEREX.Infrastructure.Controls.GARMEREXListView
Imports GARMEREX.Infrastructure.Controls.GARMEREXTreeView

Partial Public Class frmReportDesigner
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Friend WithEvents cboSize As GARMEREX.Infrastructure.Controls.GARMEREXComboBox
    Friend WithEvents tlbReport As System.Windows.Forms.ToolBar
    Friend WithEvents tbbLine7 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbViewGrid As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbReorderGroups As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLine8 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbBold As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbItalic As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbUnderline As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLine10 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignLeft As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbCenter As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAlignRight As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbJustify As System.Windows.Forms.ToolBarButton
    Friend WithEvents panAdd As System.Windows.Forms.Panel
    Friend WithEvents tlbARToolbox As System.Windows.Forms.ToolBar
    Friend WithEvents tbbPointer As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLabel As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbTextBox As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSpecialty As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbPicture As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLine As System.Windows.Forms.ToolBarButton
    Friend WithEvents pnlProperty As System.Windows.Forms.Panel
    Friend WithEvents pnlDesigner As System.Windows.Forms.Panel
    Friend WithEvents dsgnAR As DataDynamics.ActiveReports.Design.Designer
    Friend WithEvents splDesigner As System.Windows.Forms.Splitter
    Friend WithEvents tbbLine20 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbAddGroup As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbRemoveGroup As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbShape As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLine21 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbDeleteField As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbLine30 As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbBringToFront As System.Windows.Forms.ToolBarButton
    Friend WithEvents tbbSendToBack As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuARControl As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuARControlCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuARControlCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuARControlPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuARControlSep1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuARControlDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuARControlSep2 As System.Windows.Forms.MenuItem
    Friend WithEvents pgProperty As System.Windows.Forms.PropertyGrid
    Friend WithEvents mnuARControlFront As System.Windows.Forms.MenuItem
    Friend WithEvents mnuARControlBack As System.Windows.Forms.MenuItem
    Friend WithEvents tbbConcat As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdSort As System.Windows.Forms.Button
    Friend WithEvents cmdRun As System.Windows.Forms.Button

End Class
