''' <summary>
''' Keeps distinct Int32 values in the order they were added and turns them into a comma-separated
''' list, as for a SQL IN clause, or into an Int32 array.
''' </summary>
Public Class CGHINIDArrayList
    Inherits System.Collections.ArrayList

    ''' <summary>
    ''' A repeated value is skipped and its existing index returned, so adding 7 to {3, 7} returns
    ''' 1.
    ''' </summary>
    Public Shadows Function Add(ByVal ID As System.Int32) As System.Int32
        If Not MyBase.Contains(ID) Then
            Return MyBase.Add(ID)
        End If
        Return MyBase.IndexOf(ID)
    End Function

    Public Function InClause() As String
        Dim objSB As New System.Text.StringBuilder
        For I As Int32 = 0 To MyBase.Count - 1
            If objSB.Length > 0 Then
                objSB.Append(",")
            End If
            objSB.Append(CStr(MyBase.Item(I)))
        Next
        Return objSB.ToString()
    End Function
    Public Function Array() As Int32()
        Dim nReturn(MyBase.Count - 1) As Int32
        For I As Int32 = 0 To MyBase.Count - 1
            nReturn(I) = CInt(MyBase.Item(I))
        Next
        Return nReturn
    End Function
End Class
