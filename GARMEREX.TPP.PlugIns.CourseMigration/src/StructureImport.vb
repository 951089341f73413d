' Reads course structures through a CTPPGHPInterface from one of two sources chosen by the
' SourceData enum. The constructor creates the interface and records whether it loaded. The course
' list is cached only when it loaded. Tees are fetched again from the interface on every property
' read. Every call into the interface passes True for ACRDB and False for HANDICAP.
Imports GARMEREX.Infrastructure.COM.CALSAVIAInterface
Imports GARMEREX.TPP.Infrastructure.CALSAVIAInterface

Friend Class StructureImport

#Region "Private Declarations"
    Private m_objEO As CTPPGHPInterface
    Private m_Courses As CALSAVIACourseInformation()
    Private m_Tees As CALSAVIATeeInformation()
    Private m_Holes As CALSAVIAHoleInformation()
    Private m_SourceData As SourceData
    Private m_bIsLoaded As Boolean
#End Region

#Region "OK To Use Defaults"

#Region "New"

    Public Sub New(ByVal SourceData As SourceData)
        m_SourceData = SourceData

        Me.m_objEO = New CTPPGHPInterface(True, True, True)
        ' When LoadedOK is False no courses are cached, so Courses returns Nothing.
        Me.m_bIsLoaded = m_objEO.LoadedOK
        LoadCourses(SourceData)
    End Sub


    Private Sub LoadCourses(ByVal SourceData As SourceData)
        If m_bIsLoaded Then
            m_Courses = m_objEO.CourseList(SourceData = SourceData.ACRDB)
        End If
    End Sub

#End Region
#Region "Dispose"

    Friend Sub Dispose(ByVal SourceData As SourceData)

        Me.m_objEO.Dispose()

    End Sub

#End Region

#End Region

#Region "Public Properties"
    Public ReadOnly Property Courses() As CALSAVIACourseInformation()
        Get
            Return Me.m_Courses
        End Get
    End Property
    Public ReadOnly Property Courses(ByVal Index As Integer) As CALSAVIACourseInformation
        Get
            ' Indexes the cached array directly, so it throws if loading failed or the index is
            ' out of range.
            Return Me.m_Courses(Index)
        End Get
    End Property

    Public ReadOnly Property Tees(ByVal ClubID As Integer, ByVal CourseID As Integer) As CALSAVIATeeInformation()

        Get
            ' Not cached: each read makes a new TeeList call for that club and course.
            Return Me.m_objEO.TeeList(ClubID, CourseID, Me.m_SourceData = SourceData.ACRDB)
        End Get

    End Property

    Public ReadOnly Property IsLoaded() As Boolean
        Get
            Return Me.m_bIsLoaded
        End Get
    End Property
#End Region

#Region "Contructions"
    Friend Enum SourceData
        ACRDB = 0
        HANDICAP = 1
    End Enum
#End Region
End Class
