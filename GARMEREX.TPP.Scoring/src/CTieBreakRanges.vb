' Holds tie-break ranges in insertion order, keyed by Count + 1. It refuses any new range whose
' start or end falls inside an existing range of the same flight. Both Add overloads run RangeIsOk
' first and throw TPPScoringException with mc_szOverlap when it fails, so a rejected range is
' never stored.
Option Strict On
Option Explicit On 


Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.TPP.Infrastructure

Public Class CTieBreakRanges
    Inherits GARMEREXCollection

    Private Const mc_szOverlap As String = "TieBreak Range Overlaps Existing Range "

    'PROPERTIES

    'METHODS
    Public Overloads Function Add(ByVal nStartPosition As Integer, ByVal nEndPosition As Integer, _
        ByVal nTieBreakMethod As TPPTieBreakMethod) As CTieBreakRange

        Dim objTieBreakRange As New CTieBreakRange(nStartPosition, nEndPosition, _
            nTieBreakMethod)

        ' This overload builds the range with FlightID 0.
        If RangeIsOk(objTieBreakRange) Then
            MyBase.Add(objTieBreakRange, Me.Count + 1)
            Return objTieBreakRange
        Else
            Throw New TPPScoringException(mc_szOverlap)
        End If

    End Function

    Public Overloads Function Add(ByVal objTieBreak As CTieBreakRange) As CTieBreakRange

        If RangeIsOk(objTieBreak) Then
            MyBase.Add(objTieBreak, Me.Count + 1)
            Return objTieBreak
        Else
            Throw New TPPScoringException(mc_szOverlap)
        End If

    End Function

    Public Function Item(ByVal Index As Integer) As CTieBreakRange

        Return CType(MyBase.Item(Index), CTieBreakRange)

    End Function

    Public Sub Remove(ByVal Index As Integer)
        RemoveAt(Index)
    End Sub

    'CODE
    Private Function RangeIsOk(ByVal objTieBreak As CTieBreakRange) As Boolean

        Dim objRange As CTieBreakRange
        Dim nPosition As Integer
        Dim nStartPosition As Integer
        Dim nEndPosition As Integer
        Dim nFlightID As Integer
        Dim nRangeEnd As Integer

        nStartPosition = objTieBreak.StartPosition
        ' An EndPosition of 0 is widened to 9999999, so the range acts as open-ended.
        nEndPosition = CInt(IIf(objTieBreak.EndPosition = 0, 9999999, _
            objTieBreak.EndPosition))
        nFlightID = objTieBreak.FlightID
        RangeIsOk = True

        'Ranges only okay as long as none of the test positions are between 
        'the positions of existing ranges
        For nPosition = 0 To List.Count - 1
            objRange = CType(List.Item(nPosition), CTieBreakRange)
            nRangeEnd = CInt(IIf(objRange.EndPosition = 0, 9999999, _
                objRange.EndPosition))
            With objRange
                ' A conflict needs the same FlightID and the new start or end inside the existing
                ' span. With 1 to 5 stored, 3 to 8 fails on its start, while 6 to 8, or 3 to 8 in
                ' another flight, passes.
                If ((nStartPosition >= objRange.StartPosition And nStartPosition <= _
                    nRangeEnd) Or (nEndPosition >= objRange.StartPosition _
                    And nEndPosition <= nRangeEnd)) And (nFlightID = _
                    objRange.FlightID) Then

                    RangeIsOk = False
                End If
            End With
            ' The loop stops at the first conflict, and the function's own name carries the
            ' result.
            If Not RangeIsOk Then

                Exit For
            End If
        Next nPosition

    End Function

End Class
