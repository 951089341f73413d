' Holds one playoff hole of a tournament: its position in the playoff, the course hole played, and
' a repeat flag, plus a back-reference to the owning tournament. CPlayoffHoles creates these
' objects, fills them through LoadValues and keys them by PlayoffHole.
Option Strict On
Option Explicit On 

Public Class CPlayoffHole : Implements IDisposable

    ''' <summary>
    ''' Set at construction or by SetTournament. Dispose only clears this reference.
    ''' </summary>
    Private m_objTournament As CTournament
#Region "Properties"
    Private m_nPlayoffHole As Integer
    Private m_nCourseHole As Integer
    Private m_bRepeat As Boolean
#End Region


    Friend Sub SetTournament(ByVal obj As CTournament)
        m_objTournament = obj
    End Sub

    Public Function Tournament() As CTournament
        Return m_objTournament
    End Function

    Public Property PlayoffHole() As Integer
        Get
            Return m_nPlayoffHole
        End Get
        Set(ByVal Value As Integer)
            m_nPlayoffHole = Value
        End Set
    End Property
    Public Property CourseHole() As Integer
        Get
            Return m_nCourseHole
        End Get
        Set(ByVal Value As Integer)
            m_nCourseHole = Value
        End Set
    End Property
    Public Property StartRepeat() As Boolean
        Get
            Return m_bRepeat
        End Get
        Set(ByVal Value As Boolean)
            m_bRepeat = Value
        End Set
    End Property

    Friend Sub New( _
        ByVal objTournament As CTournament)

        m_objTournament = objTournament

    End Sub


    Public Sub Dispose() Implements IDisposable.Dispose
        m_objTournament = Nothing
    End Sub


    ''' <summary>
    ''' Sets all three values at once without touching any collection. CPlayoffHoles keyed the
    ''' object by the PlayoffHole value it had when added, so changing that value later leaves the
    ''' old key in place.
    ''' </summary>
    Protected Friend Sub LoadValues( _
        ByVal nPlayoffHole As Integer, _
        ByVal nCourseHole As Integer, _
        ByVal bStartRepeat As Boolean)

        m_bRepeat = bStartRepeat
        m_nCourseHole = nCourseHole
        m_nPlayoffHole = nPlayoffHole
    End Sub

End Class
