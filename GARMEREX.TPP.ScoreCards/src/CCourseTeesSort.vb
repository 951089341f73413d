Imports System
Imports System.Collections
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

Friend Class CCourseTeesSort
    Implements IComparer
    ''' <summary>
    ''' Male tees sort before Female tees. Within a gender, higher ratings come first: Side18,
    ''' then Front, then Back, then Name ascending. A Nothing tee sorts last.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' Sort Order is 
        ' M-F, M then F (baseball) from high Rating, high Rating, high, rating.
        ' then name
        Dim objCourseTeeX As CCourseTee
        Dim objCourseTeeY As CCourseTee
        objCourseTeeX = CType(x, CCourseTee)
        objCourseTeeY = CType(y, CCourseTee)
        ' When both are Nothing this still returns 1, not 0.
        If objCourseTeeX Is Nothing Then
            Return 1
        End If
        If objCourseTeeY Is Nothing Then
            Return -1
        End If
        If objCourseTeeX.Gender = objCourseTeeY.Gender Then
            ' same gender
            Dim objResult As Integer
            ' Negating CompareTo reverses the order, so a 72.1 rating sorts ahead of 70.4.
            objResult = 0 - objCourseTeeX.Rating(TPPSide.Side18).CompareTo(objCourseTeeY.Rating(TPPSide.Side18))
            If objResult = 0 Then
                objResult = 0 - objCourseTeeX.Rating(TPPSide.Front).CompareTo(objCourseTeeY.Rating(TPPSide.Front))
            End If
            If objResult = 0 Then
                objResult = 0 - objCourseTeeX.Rating(TPPSide.Back).CompareTo(objCourseTeeY.Rating(TPPSide.Back))
            End If
            If objResult = 0 Then
                objResult = objCourseTeeX.Name.CompareTo(objCourseTeeY.Name)
            End If
            Return objResult
        Else
            ' When the genders differ and X is neither Male nor Female, no Case matches and
            ' the function returns 0.
            Select Case objCourseTeeX.Gender
                Case TPPGender.Female
                    Return 1
                Case TPPGender.Male
                    Return -1
            End Select
        End If
    End Function

    Sub New()
    End Sub
End Class
