' A dialog for entering a season points setup name. It enables OK only when the trimmed name is
' non-empty and no other setup in the given collection already uses it; the optional existing
' setup is the one being renamed, and it may keep its own name.
Imports GARMEREX.TPP.BusinessLayer


Imports GARMEREX.Infrastructure.Utilities
Public Class frmSettingsName
    Inherits frmTemplateButtonsOnBottom
    Private m_objSettings As CSeasonPointsSetups
    Private m_objSetting As CSeasonPointsSetup
    Public Sub New(ByVal objSettings As CSeasonPointsSetups, Optional ByVal objSetting As CSeasonPointsSetup = Nothing)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm(objSettings, objSetting)
    End Sub
    ''' <summary>
    ''' Both fields are assigned before txtSetting.Text because setting the text raises TextChanged,
    ''' which calls EnableOK, and EnableOK reads m_objSettings.
    ''' </summary>
    Private Sub SetupForm(ByVal objSettings As CSeasonPointsSetups, ByVal objSetting As CSeasonPointsSetup)
        m_objSettings = objSettings
        m_objSetting = objSetting
        If objSetting IsNot Nothing Then
            txtSetting.Text = objSetting.Name

        End If
        EnableOK()
    End Sub
    Public Property SettingsName() As String
        Get
            Return txtSetting.Text.Trim
        End Get
        Set(ByVal Value As String)
            txtSetting.Text = Value
        End Set
    End Property
    ''' <summary>
    ''' The duplicate check uses the trimmed name: if a setup named "Spring" has ID 5, typing
    ''' "Spring " enables OK only while editing setup 5, and for a new setup OK stays disabled.
    ''' </summary>
    Private Function EnableOK() As Boolean
        Dim bEnableOK As Boolean
        Dim szName As String = txtSetting.Text
        If Not szName Is Nothing AndAlso szName.Trim.Length > 0 Then
            Dim objSettingCheck As CSeasonPointsSetup = m_objSettings.Find(szName.Trim)
            If objSettingCheck Is Nothing Then
                bEnableOK = True
            ElseIf m_objSetting Is Nothing Then
                bEnableOK = False
            Else
                bEnableOK = (objSettingCheck.SeasonPointsID = m_objSetting.SeasonPointsID)
            End If
            cmdOK.Enabled = bEnableOK
        Else
            cmdOK.Enabled = False
        End If

    End Function

    Private Sub txtSetting_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetting.TextChanged
        EnableOK()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
