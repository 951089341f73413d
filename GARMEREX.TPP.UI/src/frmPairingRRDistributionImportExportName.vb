' Dialog for entering a report name, checked against the setups collection passed to the
' constructor. The OK button is enabled only while the trimmed name is non-empty and Find on that
' collection returns Nothing for it.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Utilities
Imports System.Windows.Forms

Public Class frmPairingRRDistributionImportExportName
    Inherits GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

#Region "Generated Designer Variables, Please leave here"
#End Region

#Region "Component Declarations"
    ''' <summary>
    ''' This is the collection that typed names are checked against. SetupForm assigns it.
    ''' </summary>
    Private m_objRRSetups As CRoundRobinSetups
#End Region

#Region "Public Methods and Properties"
    Public Sub New(ByVal objRRSetups As CRoundRobinSetups, ByVal szName As String)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objRRSetups, szName)
    End Sub

    ''' <summary>
    ''' The getter trims the text, so lookups use the name without surrounding spaces. The setter
    ''' stores the value unchanged.
    ''' </summary>
    Public Property ReportName() As String
        Get
            Return txtReport.Text.Trim()
        End Get
        Set(ByVal Value As String)
            txtReport.Text = Value
        End Set
    End Property

#End Region

#Region "Private Methods and Properties"

    Private Sub SetupForm(ByVal objRRSetups As CRoundRobinSetups, ByVal szName As String)
        ' This assignment must come before the text is set, because a resulting TextChanged runs
        ' EnableOK, which uses this collection.
        m_objRRSetups = objRRSetups
        txtReport.Text = szName
    End Sub

    Private Function EnableOK() As Boolean

        ' Whitespace-only text disables OK. For example, "  " trims to length 0.
        If Not txtReport.Text Is Nothing AndAlso txtReport.Text.Trim().Length > 0 Then
            cmdOK.Enabled = (Me.m_objRRSetups.Find(Me.ReportName) Is Nothing)
        Else
            cmdOK.Enabled = False
        End If

    End Function

    ''' <summary>
    ''' The OK state is re-evaluated on every edit.
    ''' </summary>
    Private Sub txtReport_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReport.TextChanged
        EnableOK()
    End Sub
#End Region

End Class
