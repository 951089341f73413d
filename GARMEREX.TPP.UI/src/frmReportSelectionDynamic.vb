Imports GARMEREX.Infrastructure.Reports

Partial Public Class frmReportSelectionDynamic
    Inherits GARMEREX.Infrastructure.Reports.frmReportCriteria

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Set by LoadPreferences and handed back to SetupDefaultsSave; it stays Nothing if
    ''' SavePreferences runs before LoadPreferences.
    ''' </summary>
    Private m_objTPPPrefList As TPP.Infrastructure.TPPPreferences

    Public Overrides Sub LoadPreferences()
        ' Didn't update the SetupPreferences to use the CriteriaUserControlList at this time, 
        ' keeping the form reference until there is reason to sweep the code base and update it.
        Me.m_objTPPPrefList = SetupDefaultsLoad(Me, Report)
    End Sub

    Public Overrides Sub SavePreferences()
        ' Didn't update the SetupPreferences to use the CriteriaUserControlList at this time, 
        ' keeping the form reference until there is reason to sweep the code base and update it.
        SetupDefaultsSave(Me, Report, Me.m_objTPPPrefList)
    End Sub
End Class
