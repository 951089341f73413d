''' <summary>
''' Binds the shotgun-hole list inherited from CShotgunHoles to one course by supplying the table
''' name, the stored procedures, the course ID parameter and the select query.
''' </summary>
Public Class CCourseShotgunHoles
    Inherits CShotgunHoles

    Private m_objCourse As CCourse

    Protected Overrides ReadOnly Property TableName() As String
        Get
            TableName = "CourseNameShotgun"
        End Get
    End Property

    Protected Overrides ReadOnly Property IDParameterName() As String
        Get
            IDParameterName = "@nCourseID"
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 when no course is attached.
    ''' </summary>
    Protected Overrides ReadOnly Property IDValue() As Integer
        Get
            If Not (m_objCourse Is Nothing) Then
                IDValue = m_objCourse.ID
            End If
        End Get
    End Property

    Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
        Get
            UpdateStoredProcedure = "CourseNameShotgunUpdate"
        End Get
    End Property

    Protected Overrides ReadOnly Property ClearStoredProcedure() As String
        Get
            ClearStoredProcedure = "CourseNameShotgunDelete"
        End Get
    End Property

    Protected Overrides ReadOnly Property SelectSQL() As String
        Get
            If Not (m_objCourse Is Nothing) Then
                ' Rows come back sorted by Priority and then by Hole. Without a course, SelectSQL
                ' is Nothing.
                SelectSQL = "SELECT *   " & _
                            "FROM dbo.CourseNameShotgunList(" & CStr(m_objCourse.ID) & ") ORDER BY [Priority], [Hole]"
            End If
        End Get
    End Property

    Friend Sub New(ByVal objCourse As CCourse)
        ' The course is set before Load() so that the course-dependent properties above can see it
        ' while loading.
        m_objCourse = objCourse
        Load()
    End Sub
End Class
