' Represents one hole played from a given tee, holding its number, length, pace, par and handicap,
' and saves it to the database. Update first asks CourseHoleIsUnique whether that hole number is
' free for the tee, then writes every field through CourseHoleUpdate and takes back the database
' ID. The owning CCourseTee object is only a reference set by the constructor or SetCourseTee; the
' saved tee link is the separate CourseTeeID value.
Option Strict On

Imports System.Data.SqlClient
Imports GARMEREX.TPP.Infrastructure.TPPDatabase
Imports GARMEREX.Infrastructure.ADO.SQLServer

Public Class CCourseHole

    Private m_nID As Integer
    Private m_nCourseTeeID As Integer
    Private m_nLength As Integer
    Private m_nACRDBID As Integer
    Private m_nPace As Integer
    ''' <summary>
    ''' Hole, par and handicap are Int16, so their procedure parameters take the SmallInt type
    ''' inferred from these values.
    ''' </summary>
    Private m_shHole As Int16
    Private m_shPar As Int16
    Private m_shHandicap As Int16
    ''' <summary>
    ''' Kept apart from m_nCourseTeeID: setting either one leaves the other unchanged, and only the
    ''' ID is saved.
    ''' </summary>
    Private m_objCourseTee As CCourseTee

    Friend Sub SetCourseTee(ByVal Value As CCourseTee)
        m_objCourseTee = Value
    End Sub
    Public Function CourseTee() As CCourseTee
        Return m_objCourseTee
    End Function

    Friend Property ID() As Integer
        Get
            Return m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    Public Property ACRDBID() As Integer
        Get
            Return m_nACRDBID
        End Get
        Set(ByVal Value As Integer)
            m_nACRDBID = Value
        End Set
    End Property

    Public ReadOnly Property CourseHoleID() As Integer
        Get
            Return m_nID
        End Get

    End Property
    Public Property CourseTeeID As Integer
        Get
            Return m_nCourseTeeID
        End Get
        Set(ByVal Value As Integer)
            m_nCourseTeeID = Value
        End Set
    End Property


    Public Property Hole() As Int16
        Get
            Return m_shHole
        End Get
        Set(ByVal Value As Int16)
            m_shHole = Value
        End Set
    End Property

    Public Property Length() As Integer
        Get
            Return m_nLength
        End Get
        Set(ByVal Value As Integer)
            m_nLength = Value
        End Set
    End Property

    Public Property Pace() As Integer
        Get
            Return m_nPace
        End Get
        Set(ByVal Value As Integer)
            m_nPace = Value
        End Set
    End Property

    Public Property Par() As Int16
        Get
            Return m_shPar
        End Get
        Set(ByVal Value As Int16)
            m_shPar = Value
        End Set
    End Property

    Public Property Handicap() As Int16
        Get
            Return m_shHandicap
        End Get
        Set(ByVal Value As Int16)
            m_shHandicap = Value
        End Set
    End Property

    Friend Sub New(ByVal objCourseTee As CCourseTee)
        m_objCourseTee = objCourseTee
    End Sub

    ''' <summary>
    ''' Drops only the tee reference; nothing is written to the database.
    ''' </summary>
    Public Sub Dispose()
        m_objCourseTee = Nothing
    End Sub

    Public Sub Update()
        ' This call assumes both a Hole number and a 
        ' Course Tee reference are disjoint.

        Try

            ' If the check fails, UniqueIndexException is raised, but the Catch below wraps it, so
            ' callers receive TPPBusinessLayerException with the uniqueness error as its inner
            ' exception.
            If IsUnique() Then

                ' Update a record in the database for this hole
                Dim cmInsert As New SqlCommand
                Dim parameters As SqlParameterCollection

                With cmInsert

                    .CommandText = "CourseHoleUpdate"
                    .CommandType = CommandType.StoredProcedure

                    parameters = .Parameters
                    parameters.Add("@nCourseHoleID", m_nID)
                    parameters.Add("@nCourseTeeID", m_nCourseTeeID)
                    parameters.Add("@shHole", m_shHole)
                    parameters.Add("@nLength", m_nLength)
                    parameters.Add("@nPace", m_nPace)
                    parameters.Add("@shPar", m_shPar)
                    parameters.Add("@shHandicap", m_shHandicap)
                    parameters.Add("@nACRDBID", m_nACRDBID)


                    ' The ID is calculated by the database
                    .Parameters("@nCourseHoleID").Direction() = ParameterDirection.InputOutput
                    GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(cmInsert)
                    ' Copies the returned ID so that CourseHoleID and later saves use the stored
                    ' row's key.
                    m_nID = CInt(.Parameters("@nCourseHoleID").Value)
                    .Dispose()

                End With

                cmInsert = Nothing
            Else
                Throw New UniqueIndexException("Hole already exists", "CourseHole")
            End If
        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uniqueness is judged on the hole number and tee ID, with this hole's own ID passed as well;
    ''' length, pace, par and handicap are not sent.
    ''' </summary>
    Public Function IsUnique() As Boolean
        ' Purpose : Verifies this CourseHole is unique.

        Try
            Dim cmSelect As New SqlCommand("CourseHoleIsUnique")
            Dim parameters As SqlParameterCollection

            With cmSelect
                .CommandType = CommandType.StoredProcedure
                parameters = .Parameters

                parameters.Add("@shHole", m_shHole)
                parameters.Add("@nCourseHoleID", SqlDbType.Int)
                parameters.Add("@nCourseTeeId", m_nCourseTeeID)
                ' Adding the parameter with a False value makes its type Bit before it is switched
                ' to Output.
                parameters.Add("@bUnique", False)

                .Parameters("@nCourseHoleID").Value = m_nID
                .Parameters("@bUnique").Direction() = ParameterDirection.Output
                GARMEREX.TPP.Infrastructure.TPPDatabase.ExecuteStoredProc(cmSelect)

                Return CBool(.Parameters("@bUnique").Value)

            End With

        Catch ex As Exception
            Throw New TPPBusinessLayerException(ex)
        End Try

    End Function

    ''' <summary>
    ''' Sets all saved fields with no database call and leaves the tee object reference unchanged.
    ''' Omitted Short and Integer arguments arrive as 0.
    ''' </summary>
    Friend Sub LoadValues(ByVal nID As Integer, ByVal nCourseTeeId As Integer, _
            Optional ByVal shHole As Short = Nothing, Optional ByVal nLength As Integer = Nothing, _
            Optional ByVal nPace As Integer = Nothing, Optional ByVal shPar As Short = Nothing, _
            Optional ByVal shHandicap As Short = Nothing, Optional ByVal nACRDBID As Integer = Nothing)

        m_nID = nID
        m_nCourseTeeID = nCourseTeeId
        m_shHole = shHole
        m_nLength = nLength
        m_nPace = nPace
        m_shPar = shPar
        m_shHandicap = shHandicap
        m_nACRDBID = nACRDBID

    End Sub

 
End Class
