' Stores one integer per hole, 1 to 18, all starting at 1. Callers set holes one at a time or from
' an array, and code in this assembly reads the stored array itself through GetValues.
Option Strict On
Option Explicit On 

Imports GARMEREX.Infrastructure.Utilities

Public Class CBestBallValues

    ''' <summary>
    ''' Slot 0 is never written after the constructor, so it keeps 1.
    ''' </summary>
    Private m_nBalls(18) As Integer

    'CONSTRUCTOR
    Public Sub New()
        Dim nNdx As Integer

        For nNdx = 0 To 18
            m_nBalls(nNdx) = 1
        Next nNdx

    End Sub

    'PROPERTIES
    Friend Function GetValues() As Integer()

        Return m_nBalls

    End Function

    Public WriteOnly Property Balls(ByVal Index As Integer) As Integer
        Set(ByVal Value As Integer)
            If Index >= 1 And Index <= 18 Then
                m_nBalls(Index) = Value
            End If
        End Set
    End Property

    Public WriteOnly Property Balls() As Integer()
        Set(ByVal Value As Integer())
            Dim nIndex As Integer

            'Only holes 1 through 18 are taken.
            For nIndex = Value.GetLowerBound(0) To Value.GetUpperBound(0)
                ' The array position is the hole number, so Value(0) is skipped.
                If nIndex >= 1 And nIndex <= 18 Then
                    m_nBalls(nIndex) = Value(nIndex)
                End If
            Next nIndex
        End Set
    End Property

    'CODE

End Class
