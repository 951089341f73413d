''' <summary>
''' StringEmpty treats Nothing like a zero-length string. CheckFieldExists requires the column to
''' exist and to hold a non-null value.
''' </summary>
Module modGeneralFunctions
	Public Function StringEmpty(ByVal szValue As String) As Boolean

		Return (szValue Is Nothing OrElse szValue.Length = 0)

	End Function

	Public Function CheckFieldExists(ByVal dr As DataRow, ByVal szField As String) As Boolean

		Return ((dr.Table.Columns.Contains(szField) AndAlso Not dr.IsNull(szField)))

	End Function
End Module
