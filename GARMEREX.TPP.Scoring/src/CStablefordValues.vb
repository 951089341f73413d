Option Strict On
Option Explicit On 

Imports GARMEREX.Infrastructure.Utilities

''' <summary>
''' Stableford points for indexes -4 through 4, plus the Chicago quota.
''' </summary>
Public Class CStablefordValues

    ''' <summary>
    ''' Nine slots, where slot = index + 4, so index -4 is slot 0 and index 4 is slot 8.
    ''' </summary>
    Private m_nStableford(8) As Integer
    Private m_nChicagoQuota As Integer = 36

    'CONSTRUCTOR
    Public Sub New()
        Dim nNdx As Integer

        For nNdx = 0 To 8
            ' Default is 6 minus slot, floored at 0: index -4 gets 6, par (index 0) gets 2 and
            ' indexes 2 to 4 get 0.
            m_nStableford(nNdx) = CInt(IIf(6 - nNdx > 0, 6 - nNdx, 0))
        Next nNdx

    End Sub

    'PROPERTIES
    Friend Function GetValues() As Integer()

        ' Returns the internal array itself, so a caller's changes alter these values.
        Return m_nStableford

    End Function

    Friend Function GetChicagoQuota() As Integer

        Return m_nChicagoQuota

    End Function

    Public WriteOnly Property StablefordValues(ByVal Index As Integer) As Integer
        Set(ByVal Value As Integer)
            ' Indexes outside -4 to 4 are ignored without an error.
            If Index >= -4 And Index <= 4 Then
                m_nStableford(Index + 4) = Value
            End If
        End Set
    End Property

    Public WriteOnly Property StablefordValues() As Integer()
        Set(ByVal Value As Integer())
            Dim nIndex As Integer

            'Check that the number of values is less than or equal to 9,
            'must not be less than -4 or greater than 4.
            For nIndex = Value.GetLowerBound(0) To Value.GetUpperBound(0)
                If nIndex - 4 >= -4 And nIndex - 4 <= 4 Then
                    m_nStableford(nIndex) = Value(nIndex)
                End If
            Next nIndex
        End Set
    End Property

    Public WriteOnly Property ChicagoQuota() As Integer
        Set(ByVal Value As Integer)
            m_nChicagoQuota = Value
        End Set
    End Property

    'CODE

End Class
