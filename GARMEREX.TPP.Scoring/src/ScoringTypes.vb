''' <summary>
''' Defines the scoring exception and the comparable structures that order scores. Exception
''' constructors that take another exception store that exception's inner exception when it has one,
''' and otherwise the exception itself. HoleScore and ScoreSort sort ascending, while
''' StablefordScoreSort and StablefordComparer sort descending. Both sort structures break ties by
''' Index, but StablefordComparer compares ScoreSort values by Score alone.
''' </summary>
Public Class TPPScoringException
    Inherits ApplicationException

    Public Sub New()
        MyBase.New()
    End Sub 'New

    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub 'New

    Public Sub New(ByVal Message As String, ByVal ex As Exception)
        ' Only one level is unwrapped: if ex wraps E, then E becomes the inner exception and ex
        ' itself is not kept.
        MyBase.New(Message, CType(IIf(ex.InnerException Is Nothing, ex, ex.InnerException), Exception))
    End Sub 'New

    Public Sub New(ByVal ex As Exception)
        MyBase.New(Nothing, CType(IIf(ex.InnerException Is Nothing, ex, ex.InnerException), Exception))
    End Sub 'New


End Class

Public Structure HoleScore
    Implements IComparable

    Public Hole As Integer
    Public Score As Integer
    Public Used As Boolean
    Public X As Boolean
    Public Function CompareTo(ByVal x As Object) As Integer Implements IComparable.CompareTo
        ' The difference puts lower scores first: 3 against 5 gives -2.
        Return Score - CType(x, HoleScore).Score
    End Function
End Structure

Friend Structure ScoreSort
    Implements IComparable

    Public Score As Integer
    Public Index As Integer
    Public Function CompareTo(ByVal x As Object) As Integer Implements IComparable.CompareTo
        If Score = CType(x, ScoreSort).Score Then
            Return Index - CType(x, ScoreSort).Index
        Else
            Return Score - CType(x, ScoreSort).Score
        End If
    End Function
End Structure

Friend Structure StablefordScoreSort
    Implements IComparable

    Public Score As Integer
    Public Index As Integer
    Public Function CompareTo(ByVal x As Object) As Integer Implements IComparable.CompareTo
        If Score = CType(x, StablefordScoreSort).Score Then
            Return Index - CType(x, StablefordScoreSort).Index
        Else
            ' The operands are reversed so higher scores sort first: 36 against 30 gives -6.
            Return CType(x, StablefordScoreSort).Score - Score
        End If
    End Function
End Structure

Friend Class StablefordComparer
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
            Implements System.Collections.IComparer.Compare
        Dim a, b As ScoreSort
        a = CType(x, ScoreSort)
        b = CType(y, ScoreSort)
        ' Negating the comparison gives descending order, and equal scores return 0 whatever their
        ' Index.
        Return 0 - a.Score.CompareTo(b.Score)
    End Function


End Class
