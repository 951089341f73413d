''' <summary>
''' Orders flights by name, ignoring case, by flight number, or by names read as numbers. Name is
''' the default.
''' </summary>
Public Class CFlightSort : Implements IComparer

    ' Options.
    Public Enum SortOptions
        Name
        Number
        NumericName
    End Enum

    ' Member variables.
    Private m_nSort As SortOptions = SortOptions.Name

#Region "Public methods and properties."
    ' Public methods and properties.
    Public Sub New(ByVal nSortOption As SortOptions)
        m_nSort = nSortOption
    End Sub

    Public Overridable Overloads Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
        Implements IComparer.Compare

        ' Both arguments must be CFlight instances and not Nothing.
        Dim A As CFlight = CType(x, CFlight)
        Dim B As CFlight = CType(y, CFlight)


        Select Case m_nSort

            Case SortOptions.Name
                Return String.Compare(A.Name, B.Name, True)

            Case SortOptions.Number
                Return A.Number.CompareTo(B.Number)

            Case SortOptions.NumericName
                ' Names that are both whole numbers sort by value, so "2" comes before "10".
                Dim nA, nB As Integer
                If Integer.TryParse(A.Name, nA) AndAlso Integer.TryParse(B.Name, nB) Then
                    Return nA.CompareTo(nB)
                End If
                Return String.Compare(A.Name, B.Name, True)

        End Select


    End Function

#End Region

End Class
