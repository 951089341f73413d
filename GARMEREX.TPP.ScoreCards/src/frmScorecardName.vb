' Dialog that collects a scorecard name, starting from a supplied default. OK is enabled only when
' the trimmed name is non-empty and finds no existing entry in the given types collection. The
' check runs at setup and again on every edit.
Option Explicit On 
Option Strict On

Imports GARMEREX.TPP.Scoring
Partial Friend Class frmScorecardName
    Inherits Global.GARMEREX.Infrastructure.Utilities.frmTemplateButtonsOnBottom

    Private m_objTypes As CScorecardTypes

    Public Sub New(ByVal objTypes As CScorecardTypes, ByVal szDefault As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        SetupForm(objTypes, szDefault)
    End Sub

    Private Sub SetupForm(ByVal objTypes As CScorecardTypes, ByVal szDefault As String)
        ' Store the collection before setting the text, because the resulting TextChanged already
        ' runs the lookup against it.
        m_objTypes = objTypes
        txtReport.Text = szDefault

        EnableOK()
    End Sub

    Public Property ReportName() As String
        Get
            ' Trimmed, matching the key the OK check tested.
            Return txtReport.Text.Trim
        End Get
        Set(ByVal Value As String)
            txtReport.Text = Value
        End Set
    End Property

    Private Function EnableOK() As Boolean
        If Not txtReport.Text Is Nothing AndAlso txtReport.Text.Trim.Length > 0 Then
            Dim objType As CScorecardType

            ' Nothing means the name is free, so OK is enabled; any match disables it.
            objType = m_objTypes.Item(txtReport.Text.Trim)

            cmdOK.Enabled = (objType Is Nothing)
        Else
            cmdOK.Enabled = False
        End If
    End Function

    Private Sub txtReport_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReport.TextChanged
        EnableOK()
    End Sub
End Class
