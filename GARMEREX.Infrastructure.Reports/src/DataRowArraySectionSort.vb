''' <summary>
''' Sorts section DataRows first by SectionType, then by Position among sections of the same type.
''' </summary>
Friend Class DataRowArraySectionSort
    Implements IComparer

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare

        Dim drFirst As DataRow
        Dim drSecond As DataRow
        Dim nFirstPosition As Integer
        Dim nSecondPosition As Integer
        Dim nFirstSectionType As ReportSectionType
        Dim nSecondSectionType As ReportSectionType
        Dim nResult As Integer

        ' Initialize variables
        drFirst = CType(x, DataRow)
        drSecond = CType(y, DataRow)

        nFirstSectionType = CType(drFirst.Item("SectionType"), ReportSectionType)
        nSecondSectionType = CType(drSecond.Item("SectionType"), ReportSectionType)

        ' Compare sections by type
        nResult = nFirstSectionType.CompareTo(nSecondSectionType)

        ' If the two sections are the same type, compare by position
        If (nResult = 0) Then

            ' Get the first position
            If drFirst.IsNull("Position") Then
                ' A null Position counts as -1, so it sorts first among group headers and last
                ' among other sections of the same type.
                nFirstPosition = -1
            Else
                nFirstPosition = System.Convert.ToInt32(drFirst.Item("Position"))
            End If

            ' Get the second position
            If drSecond.IsNull("Position") Then
                nSecondPosition = -1
            Else
                nSecondPosition = System.Convert.ToInt32(drSecond.Item("Position"))
            End If

            ' Compare the positions
            If nFirstSectionType = ReportSectionType.GroupHeader Then
                nResult = nFirstPosition.CompareTo(nSecondPosition)
            Else
                ' Sections other than group headers sort by descending position; positions 1 and 3
                ' give 3 before 1.
                nResult = -(nFirstPosition.CompareTo(nSecondPosition))
            End If
        End If

        ' Return the result of the comparison
        Return nResult

    End Function

End Class
