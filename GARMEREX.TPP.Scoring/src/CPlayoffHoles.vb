Option Strict On
Option Explicit On 

Imports System.Collections
Imports System.ComponentModel

Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' Ordered playoff holes, each mapping a playoff hole number to a course hole; the first entry
''' flagged StartRepeat is where the sequence loops back when more holes are needed than
''' defined.
''' </summary>
Public Class CPlayoffHoles
    Inherits GARMEREXCollection

    ''' <summary>
    ''' Only used to read the stored sequence from the database.
    ''' </summary>
    Private m_nTournamentID As Integer
    Private m_nMenTeeID As Integer
    Private m_nWomenTeeID As Integer

    'PROPERTIES
    Public ReadOnly Property MenTeeID() As Integer
        Get
            Return m_nMenTeeID
        End Get
    End Property

    Public ReadOnly Property WomenTeeID() As Integer
        Get
            Return m_nWomenTeeID
        End Get
    End Property

    'METHODS
    Public Overloads Function Add(ByVal PlayoffHole As Integer, ByVal CourseHole As Integer, _
        ByVal StartRepeat As Boolean) As CPlayoffHole

        Dim objPlayoffHole As New CPlayoffHole(PlayoffHole, CourseHole, StartRepeat)

        ' The key passed is the next 1-based position.
        MyBase.Add(objPlayoffHole, Me.Count + 1)
        Return objPlayoffHole

    End Function

    Public Overloads Function Add(ByVal objPlayoffHole As CPlayoffHole) As CPlayoffHole

        MyBase.Add(objPlayoffHole, Me.Count + 1)
        Return objPlayoffHole

    End Function

    Public Function Item(ByVal Index As Integer) As CPlayoffHole

        Return CType(MyBase.Item(Index), CPlayoffHole)

    End Function

    Public Sub Remove(ByVal Index As Integer)
        RemoveAt(Index)
    End Sub

    'CODE
    Friend Sub Resize(ByVal Holes As Integer)
        ' Expand and Contract work by position, so entries must be in PlayoffHole order first;
        ' when Holes equals Count only the sort happens.
        Sort()
        If Holes > MyBase.Count Then
            Expand(Holes)
        ElseIf Holes < MyBase.Count Then
            Contract(Holes)
        End If
    End Sub

    ''' <summary>
    ''' Rows are appended to whatever is already in the list, ordered by PlayoffHole.
    ''' </summary>
    Private Sub LoadFromData()

        Dim objData As DataTable
        Dim objRow As DataRow
        Dim nRow As Integer
        Dim sqlString As String = "SELECT * FROM dbo.TournamentPlayoffHoleList(" & _
            CStr(m_nTournamentID) & ") ORDER BY PlayoffHole"

        objData = TPPDatabase.PopulateDataTable(sqlString, 0)
        For nRow = 0 To objData.Rows.Count - 1
            With objData
                objRow = .Rows(nRow)
                Add(CInt(objRow("PlayoffHole")), CInt(objRow("CourseHole")), _
                    CBool(objRow("StartRepeat")))
            End With
        Next nRow
        objData.Dispose()
        objData = Nothing

    End Sub

    Private Sub Expand(ByVal Holes As Integer)

        Dim nRepeatHoles As Integer
        Dim nStartRepeat As Integer
        Dim nRepeatStart As Integer
        Dim nPlayoffHole As Integer

        ' GetStartRepeat gives 0 when no entry is flagged, so then the whole list is treated
        ' as the repeating series.
        nStartRepeat = GetStartRepeat()
        nRepeatHoles = MyBase.Count - nStartRepeat
        nPlayoffHole = Holes - MyBase.Count
        ' E.g. 5 entries repeating from index 0, resized to 7: nRepeatHoles is 5 and 2 are
        ' needed, so entries 0 and 1 are copied to the end.
        If nPlayoffHole <= nRepeatHoles Then
            'Most of the time we can just tack them on at the end of the
            'repeating series. I.E. we had 18 holes, playing five, now
            'playing 7 so we can add two to end.
            For nRepeatStart = nStartRepeat To (nPlayoffHole + nStartRepeat) - 1
                ' Copies keep the CourseHole of their source, take the next PlayoffHole number
                ' and get StartRepeat False, so GetStartRepeat still finds the original.
                Add(Item(MyBase.Count - 1).PlayoffHole + 1, Item(nRepeatStart).CourseHole, _
                    False)
            Next

        Else
            'The number of holes being added would skip multiple holes of 
            'the repeating series or we can't use the repeating series again
            'as it would mean the same playoff hole playing the same course 
            'hole. Here we simply tack them ono the end up to the number of 
            'holes or if there are enough on the end still to add, add from
            'the beginning of the series
            Do While MyBase.Count < Holes
                ' The upper bound is fixed when each For starts, so each pass copies from the
                ' repeat start to the end as it was; e.g. 3 entries to 10 holes: the first
                ' pass adds 3 giving 6, the second adds 4 and stops at 10.
                For nRepeatStart = nStartRepeat To MyBase.Count - 1
                    Add(Item(MyBase.Count - 1).PlayoffHole + 1, Item(nRepeatStart).CourseHole, _
                        False)
                    If MyBase.Count = Holes Then

                        Exit For
                    End If
                Next nRepeatStart
            Loop
        End If

    End Sub

    Private Sub Contract(ByVal Holes As Integer)

        Dim nPlayoffHole As Integer

        ' Counting down from the last index to Holes keeps the first Holes entries.
        For nPlayoffHole = (MyBase.Count - 1) To Holes Step -1
            MyBase.RemoveAt(nPlayoffHole)
        Next

    End Sub

    ''' <summary>
    ''' Index of the first entry flagged StartRepeat, or 0 when none is flagged or the list is
    ''' empty.
    ''' </summary>
    Private Function GetStartRepeat() As Integer

        Dim nStartRepeat As Integer
        Dim nItem As Integer

        For nItem = 0 To MyBase.Count - 1
            If Item(nItem).StartRepeat Then
                'Found it
                nStartRepeat = nItem

                Exit For
            End If
        Next

        Return nStartRepeat

    End Function

    ''' <summary>
    ''' Ascending PlayoffHole order; entries with equal numbers compare as equal.
    ''' </summary>
    Private Sub Sort()

        MyBase.Sort(New PlayoffHoleSort)

    End Sub

    'CONSTRUCTORS
    Public Sub New(ByVal TournamentID As Integer, ByVal MenTeeID As Integer, _
        ByVal WomenTeeID As Integer, ByVal LoadFromDB As Boolean)

        ' With LoadFromDB False the list stays empty.
        m_nTournamentID = TournamentID
        m_nMenTeeID = MenTeeID
        m_nWomenTeeID = WomenTeeID
        If LoadFromDB Then
            LoadFromData()
        End If

    End Sub

    Public Sub New(ByVal TournamentID As Integer, ByVal Holes As Integer, _
        ByVal MenTeeID As Integer, ByVal WomenTeeID As Integer, _
        ByVal Side As TPPSide)

        Dim nHole As Integer

        m_nTournamentID = TournamentID
        m_nMenTeeID = MenTeeID
        m_nWomenTeeID = WomenTeeID
        ' The stored sequence always wins; the defaults below are only used when nothing is
        ' stored for the tournament.
        LoadFromData()
        If MyBase.Count = 0 Then

            'If we did not load it from the DB, load the default
            Select Case Side

                ' Holes 1 to 18, repeating from hole 1.
                Case TPPSide.Side18
                    Add(1, 1, True)
                    For nHole = 2 To 18
                        Add(nHole, nHole, False)
                    Next nHole

                ' Holes 1 to 9, repeating from hole 1.
                Case TPPSide.Front
                    Add(1, 1, True)
                    For nHole = 2 To 9
                        Add(nHole, nHole, False)
                    Next nHole

                ' Holes 10 to 18, repeating from hole 10.
                Case TPPSide.Back
                    Add(10, 10, True)
                    For nHole = 11 To 18
                        Add(nHole, nHole, False)
                    Next nHole

            End Select
        End If
        'Now resize it to the number of holes specified
        Resize(Holes)

    End Sub

End Class

''' <summary>
''' One playoff hole: its playoff number, the course hole played, and whether the repeating
''' series starts here.
''' </summary>
Public Class CPlayoffHole

    Private m_nPlayoffHole As Integer
    Private m_nCourseHole As Integer
    Private m_bStartRepeat As Boolean

    'PROPERTIES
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
            Return m_bStartRepeat
        End Get
        Set(ByVal Value As Boolean)
            m_bStartRepeat = Value
        End Set
    End Property


    'METHODS
    Friend Function Compare(ByVal objPlayoffHole As CPlayoffHole) As Integer

        ' Only PlayoffHole is compared; CourseHole and StartRepeat never affect the order.
        With objPlayoffHole
            If .PlayoffHole > m_nPlayoffHole Then
                Return -1
            ElseIf .PlayoffHole < m_nPlayoffHole Then
                Return 1
            End If
        End With

        Return 0

    End Function

    'CONSTRUCTORS
    Friend Sub New(ByVal PlayoffHole As Integer, ByVal CourseHole As Integer, _
        ByVal StartRepeat As Boolean)

        m_nPlayoffHole = PlayoffHole
        m_nCourseHole = CourseHole
        m_bStartRepeat = StartRepeat

    End Sub

End Class

''' <summary>
''' Adapts CPlayoffHole.Compare for the collection sort; an item that is not a CPlayoffHole
''' makes CType throw InvalidCastException.
''' </summary>
Friend Class PlayoffHoleSort
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements _
        IComparer.Compare

        Dim objX As CPlayoffHole
        Dim objY As CPlayoffHole

        objX = CType(x, CPlayoffHole)
        objY = CType(y, CPlayoffHole)

        Return objX.Compare(objY)

    End Function

End Class
