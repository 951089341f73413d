' Shared helpers for the plugin. Report group IDs 61 and 62 mark the plain and flighted reports.
' The "<All>" text with -1 marks the all-courses choice. SetWaitCursor counts nested calls, so
' only the last matching off call restores the default cursor.
Option Strict On
Imports System.Windows.Forms
Public Enum TPPReportEngineRGConstants
    CourseStatistics = 61
    CourseStatisticsFlighted = 62

End Enum

Module modTPPCourseStatistics

    Public Const gc_szAll As String = "<All>"
    Public Const gc_nAll As Integer = -1

    Private m_nWaiting As Integer

    '****************************************************************
    'funciton to get report group criteria constant
    '****************************************************************
    Public Function GetRGConstant(ByVal nValue As Integer) As TPPReportEngineRGConstants
        Return CType(nValue, TPPReportEngineRGConstants)
    End Function
    Public Sub SetWaitCursor(ByVal bOn As Boolean)

        If bOn Then
            Cursor.Current = Cursors.WaitCursor
            m_nWaiting = m_nWaiting + 1
        Else
            m_nWaiting = m_nWaiting - 1
            ' The count is clamped at zero, so an extra off call cannot leave it negative.
            If m_nWaiting <= 0 Then
                m_nWaiting = 0
                Cursor.Current = Cursors.Default
            End If
        End If

    End Sub
End Module
