' Trims trailing zeros after a decimal point from a numeric string, for display in the point
' textboxes. The decimal point itself is dropped when only zeros follow it.
Imports GARMEREX.Infrastructure.Utilities.General

Friend Module modFunctions
    Public Function StripTrailing0(ByVal szText As String)
        If Not StringEmpty(szText) Then
            Dim lLastPoint As Integer = -1
            Dim lLastNotZero As Integer = -1
            Dim lLen As Integer = szText.Length - 1
            Dim lPos As Integer
            Dim achText() As Char = szText.ToCharArray()
            Dim bPoint As Boolean = False

            'Find the last 0
            For lPos = lLen To 0 Step -1
                Select Case achText(lPos)
                    Case "0"c
                        If Not bPoint Then
                            lLastNotZero = lPos
                        End If
                    Case "."c
                        lLastPoint = lPos
                        bPoint = True
                        Exit For
                    Case Else
                        bPoint = True
                End Select
            Next

            ' Text without a point or without trailing zeros, such as "400" or "4.5", is returned
            ' unchanged.
            If lLastPoint > -1 AndAlso lLastNotZero > -1 Then
                ' For "4.000", the zeros leave lLastNotZero at 2 and the point is at 1, so the
                ' result is "4". For "4.50", lLastNotZero is 3, giving "4.5".
                If lLastPoint + 1 = lLastNotZero Then
                    Return szText.Substring(0, lLastPoint)
                Else
                    Return szText.Substring(0, lLastNotZero)
                End If
            End If
        End If
        Return szText
    End Function
End Module
