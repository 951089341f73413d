' Provides a modal dialog that creates a named subfolder under a given parent favorites folder.
' The constructor stores the engine and parent and evaluates OK at once. Each name edit re-checks
' that the trimmed name is non-empty and not already in the parent. OK builds the folder with the
' trimmed name, adds it to the parent and exposes it through NewFolder.
Option Strict On
Option Explicit On 
Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREXInternetUtilities.Utilities

Public Class frmFavoritesCreateFolder
#Region "Private Member Variables"
    Private m_objFolder As CFavoriteItemFolder
    Private m_objFolderParent As CFavoriteItemFolder
    Private m_objEngine As CReportEngine
#End Region
#Region " Windows Form Designer generated code "

    Public Sub New(ByVal objEngine As CReportEngine, ByVal objParent As CFavoriteItemFolder)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        SetupForm(objEngine, objParent)
    End Sub

#End Region
#Region "Form Setup"
    Private Sub SetupForm(ByVal objEngine As CReportEngine, ByVal objParent As CFavoriteItemFolder)
        m_objEngine = objEngine
        m_objFolderParent = objParent
        EnableOK()
    End Sub
#End Region
#Region "Form Functions"
    Private Sub EnableOK()
        Dim strName As String = txtName.Text
        ' Example: "   " trims to empty and disables OK. " Q1 " is checked, and later saved, as
        ' "Q1".
        If strName Is Nothing OrElse strName.Trim.Length = 0 Then
            cmdOK.Enabled = False
        Else
            cmdOK.Enabled = (m_objFolderParent.Items.Find(strName.Trim) Is Nothing)
        End If
    End Sub
#End Region
#Region "Properties"
    ''' <summary>
    ''' Stays Nothing unless OK was clicked.
    ''' </summary>
    Public ReadOnly Property NewFolder() As CFavoriteItemFolder
        Get
            Return m_objFolder
        End Get
    End Property
#End Region
#Region "Form Controls"
#Region " txtName "
    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        EnableOK()
    End Sub
#End Region
#Region " cmdCancel & cmdOK "
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

#Region " Ok Button "
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'Save Data
        m_objFolder = New CFavoriteItemFolder(Me.txtName.Text.Trim)
        ' The folder is added to the parent before the dialog closes, so a caller refreshing its
        ' tree already sees it.
        m_objFolderParent.Items.Add(m_objFolder)
        DialogResult = DialogResult.OK
    End Sub
#End Region
#End Region
#End Region
End Class
