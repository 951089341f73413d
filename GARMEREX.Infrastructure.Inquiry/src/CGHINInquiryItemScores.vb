'used to store the scores returned from GARMEREX
'for handicap calculation purposes
Public Class CGHINInquiryItemScores
    Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection

    'the constructor must use the end packets to determine which scores are to
    'be used.

    'this is the constructor that takes the results of the inquiry and
    'builds a dynamic collection for the score details for later use in 
    'using the HCPCalculation class from the GARMEREXHandicapServices project
    'in this case, the constructor takes the results data table and selects
    'out the correct rows, and determines which scores to use or not to use
    'when calculating the handicap index.  Once the collection is sorted in the
    'order of differential, starting with lowest, the UsedInCalc property can be
    'set for the record.  This DOES NOT need to be passed back to the GARMEREX DB
#Region "Constructors"
    Friend Sub New(ByVal dtScores As System.Data.DataTable, ByVal nGARMEREXNumber As Integer)
        Dim drFound() As System.Data.DataRow
        Dim nNumberFound As Integer
        Dim nNumberOfScores As Integer
        Dim ndx As Integer

        Dim drScore As System.Data.DataRow
        Dim objScore As CGHINInquiryItemScore
        Dim objSort As CGHINInquiryItemScoresSort

        ' The filter is built as text with the number inserted unquoted, so it matches this
        ' golfer's rows only.
        drFound = dtScores.Select(String.Format("GARMEREXNumber = {0}", nGARMEREXNumber))
        nNumberFound = drFound.Length
        'this section sets up local vars used for sorting
        'based on the end cap data
        If nNumberFound < 5 Then
            nNumberOfScores = 0
        ElseIf nNumberFound >= 5 AndAlso nNumberFound <= 6 Then
            nNumberOfScores = 1
        ElseIf nNumberFound >= 7 AndAlso nNumberFound <= 8 Then
            nNumberOfScores = 2
        ElseIf nNumberFound >= 9 AndAlso nNumberFound <= 10 Then
            nNumberOfScores = 3
        ElseIf nNumberFound >= 11 AndAlso nNumberFound <= 12 Then
            nNumberOfScores = 4
        ElseIf nNumberFound >= 13 AndAlso nNumberFound <= 14 Then
            nNumberOfScores = 5
        ElseIf nNumberFound >= 15 AndAlso nNumberFound <= 16 Then
            nNumberOfScores = 6
        ElseIf nNumberFound >= 17 AndAlso nNumberFound <= 19 Then
            ' 17 rows give 7, 18 give 8 and 19 give 9, so this stays between the 6 and 10
            ' bands.
            nNumberOfScores = drFound.Length - 10
        ElseIf nNumberFound >= 20 Then
            nNumberOfScores = 10
        End If

        'add the records and populate the array for each collection entry
        ndx = 0

        For Each drScore In drFound
            ' ndx records each row's original position, which the final sort uses to restore
            ' the input order.
            objScore = New CGHINInquiryItemScore(drScore, ndx)
            Me.Add(objScore)
            ndx = ndx + 1
        Next
        objSort = New CGHINInquiryItemScoresSort(CGHINInquiryItemScoresSort.SortMethod.Diff)
        Me.Sort(objSort)
        'now sort by difference to find the best scores to use

        For ndx = 0 To nNumberOfScores - 1
            Me.Item(ndx).Setused(True)

        Next ndx
        'reset the order to the original position
        objSort = New CGHINInquiryItemScoresSort(CGHINInquiryItemScoresSort.SortMethod.Position)
        ' After this, Item(i) is again the i-th matching row, with its used flag kept.
        Me.Sort(objSort)
    End Sub

#End Region


    Default Public ReadOnly Property Item(ByVal Index As Integer) As CGHINInquiryItemScore
        Get
            Return DirectCast(MyBase.Item(Index), CGHINInquiryItemScore)
        End Get
    End Property

End Class
