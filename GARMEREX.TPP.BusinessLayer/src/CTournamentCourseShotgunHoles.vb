' Supplies the tournament-course details that the CShotgunHoles base class works from: the table
' name, the update and delete procedure names, the ID parameter and its value, and the SQL that
' lists the shotgun holes. The constructor triggers the base Load, which relies on these
' overridden properties, so each one depends on the tournament course passed in. The listing is
' ordered by priority, then by hole.
Option Strict Off
Option Explicit On

Public Class CTournamentCourseShotgunHoles
    Inherits CShotgunHoles

    '-----------------------------------------------------------------------------
    ' Instance variables
    '-----------------------------------------------------------------------------
    Private m_objTournamentCourse As CTournamentCourse

    '-----------------------------------------------------------------------------
    ' TableName - The name of the table
    '-----------------------------------------------------------------------------
    Protected Overrides ReadOnly Property TableName() As String
        Get
            Return ("TournamentCourseShotgun")
        End Get
    End Property

    '-----------------------------------------------------------------------------
    ' IDParameterName - The name of the parameter
    '-----------------------------------------------------------------------------
    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            ' Although the parameter is named @nCourseID, the value sent with it comes from
            ' IDValue below, which is the tournament course's ID rather than a CCourse ID.
            Return ("@nCourseID")
        End Get
    End Property

    '-----------------------------------------------------------------------------
    'IDValue - gets the ID value
    '-----------------------------------------------------------------------------
    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            ' When no tournament course is set, the getter falls through and returns Integer's
            ' default value, 0.
            If m_objTournamentCourse IsNot Nothing Then
                Return (m_objTournamentCourse.ID)
            End If
        End Get
    End Property

    '-----------------------------------------------------------------------------
    ' UpdateStoredProcedure - The name of the stored procedure to update the shotgun holes
    '-----------------------------------------------------------------------------
    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            Return ("TournamentCourseShotgunUpdate")
        End Get
    End Property

    '-----------------------------------------------------------------------------
    ' ClearStoredProcedure - The name of the stored procedure to delete the shotgun holes
    '-----------------------------------------------------------------------------
    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            Return ("TournamentCourseShotgunDelete")
        End Get
    End Property

    '-----------------------------------------------------------------------------
    'SelectSQL - This is the select SQL
    '-----------------------------------------------------------------------------
    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            ' Returns Nothing when no tournament course is set. Otherwise the ID is concatenated
            ' directly into the function call, so ID 42 gives TournamentCourseShotgunList(42).
            If m_objTournamentCourse IsNot Nothing Then
                Return ("SELECT *  " & _
                        " FROM dbo.TournamentCourseShotgunList(" & m_objTournamentCourse.ID & ") " & _
                        "ORDER BY [Priority], [Hole]")
            End If
        End Get
    End Property

    '-----------------------------------------------------------------------------
    'Sub New - This creates a new core data object
    '-----------------------------------------------------------------------------
    Friend Sub New(ByVal objTournamentCourse As CTournamentCourse)
        ' The field is assigned before MyBase.Load so that the overridden properties above see the
        ' tournament course while loading.
        m_objTournamentCourse = objTournamentCourse
        MyBase.Load()
    End Sub
End Class
