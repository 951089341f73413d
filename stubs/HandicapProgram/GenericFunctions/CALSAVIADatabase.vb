' Stand-in for the GARMEREX Handicap Program (a host program of the maker, not rebuilt): its
' database access, over the store (CStore) instead of SQL Server. PopulateDataTable runs the one
' form of query that its callers send:
'   SELECT a.* | * FROM source [a] [INNER JOIN source b ON a.x = b.y] [WHERE a.x = value [AND ...]]
' where a source is a table of the store or the report ReportPlayerIndexes(type, club).
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace GARMEREX.CALSAVIA.Infrastructure

    Public NotInheritable Class CALSAVIADatabase

        Private Const mc_szSource As String = "\w+(?:\s*\([^)]*\))?"

        Private Shared ReadOnly s_reQuery As New Regex( _
            "^\s*SELECT\s+(?<select>\*|\w+\.\*)\s+FROM\s+(?<source1>" & mc_szSource & ")(?:\s+(?!INNER\b|WHERE\b)(?<alias1>\w+))?" & _
            "(?:\s+INNER\s+JOIN\s+(?<source2>" & mc_szSource & ")(?:\s+(?!ON\b)(?<alias2>\w+))?\s+ON\s+(?<left>\w+\.\w+)\s*=\s*(?<right>\w+\.\w+))?" & _
            "(?:\s+WHERE\s+(?<where>.*?))?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        Private Sub New()
        End Sub

        Public Shared Function PopulateDataTable(ByVal szSQL As String) As DataTable

            Dim objMatch As Match = s_reQuery.Match(szSQL)
            If Not objMatch.Success Then Throw New ArgumentException("Query not understood: " & szSQL)

            ' Each source under its alias (or its name).
            Dim objSources As New List(Of KeyValuePair(Of String, DataTable))
            AddSource(objSources, objMatch.Groups("source1").Value, objMatch.Groups("alias1").Value)
            If objMatch.Groups("source2").Success Then AddSource(objSources, objMatch.Groups("source2").Value, objMatch.Groups("alias2").Value)

            Dim objConditions As New List(Of String())
            If objMatch.Groups("left").Success Then objConditions.Add(New String() {objMatch.Groups("left").Value, objMatch.Groups("right").Value})
            If objMatch.Groups("where").Success Then
                For Each szCondition As String In Regex.Split(objMatch.Groups("where").Value, "\s+AND\s+", RegexOptions.IgnoreCase)
                    Dim nAt As Integer = szCondition.IndexOf("="c)
                    If nAt < 0 Then Throw New ArgumentException("Condition not understood: " & szCondition)
                    objConditions.Add(New String() {szCondition.Substring(0, nAt).Trim(), szCondition.Substring(nAt + 1).Trim()})
                Next
            End If

            ' The result has the columns of the selected source, or of every source for *; each
            ' column remembers the source it comes from.
            Dim szSelect As String = objMatch.Groups("select").Value
            Dim dtResult As New DataTable("Result")
            Dim nFrom As New List(Of Integer)
            For nSource As Integer = 0 To objSources.Count - 1
                If szSelect = "*" OrElse String.Compare(szSelect, objSources(nSource).Key & ".*", True) = 0 Then
                    For Each dc As DataColumn In objSources(nSource).Value.Columns
                        If Not dtResult.Columns.Contains(dc.ColumnName) Then
                            dtResult.Columns.Add(dc.ColumnName, dc.DataType)
                            nFrom.Add(nSource)
                        End If
                    Next
                End If
            Next

            ' Every combination of rows (one row of each source) that meets all the conditions.
            Dim objRows(objSources.Count - 1) As DataRow
            Combine(objSources, objConditions, objRows, 0, dtResult, nFrom)
            Return dtResult

        End Function

        Private Shared Sub Combine(ByVal objSources As List(Of KeyValuePair(Of String, DataTable)), ByVal objConditions As List(Of String()), ByVal objRows() As DataRow, ByVal nSource As Integer, ByVal dtResult As DataTable, ByVal nFrom As List(Of Integer))
            If nSource = objSources.Count Then
                For Each szCondition() As String In objConditions
                    Dim objLeft As Object = Value(objSources, objRows, szCondition(0), Nothing)
                    If Not Object.Equals(objLeft, Value(objSources, objRows, szCondition(1), objLeft)) Then Return
                Next
                Dim drNew As DataRow = dtResult.NewRow()
                For nColumn As Integer = 0 To dtResult.Columns.Count - 1
                    drNew(nColumn) = objRows(nFrom(nColumn))(dtResult.Columns(nColumn).ColumnName)
                Next
                dtResult.Rows.Add(drNew)
                Return
            End If
            For Each dr As DataRow In objSources(nSource).Value.Rows
                objRows(nSource) = dr
                Combine(objSources, objConditions, objRows, nSource + 1, dtResult, nFrom)
            Next
        End Sub

        ''' <summary>
        ''' The value of "alias.column" in the current rows, or a literal (number or 'text') given the
        ''' value it is compared with.
        ''' </summary>
        Private Shared Function Value(ByVal objSources As List(Of KeyValuePair(Of String, DataTable)), ByVal objRows() As DataRow, ByVal szTerm As String, ByVal objOther As Object) As Object
            Dim nDot As Integer = szTerm.IndexOf("."c)
            If nDot > 0 AndAlso Not Char.IsDigit(szTerm(0)) AndAlso Not szTerm.StartsWith("'") Then
                Dim szAlias As String = szTerm.Substring(0, nDot)
                Dim szColumn As String = szTerm.Substring(nDot + 1)
                For nIndex As Integer = 0 To objSources.Count - 1
                    If String.Compare(objSources(nIndex).Key, szAlias, True) = 0 Then Return objRows(nIndex)(szColumn)
                Next
                Throw New ArgumentException("Unknown source: " & szAlias)
            End If
            Dim szLiteral As String = szTerm.Trim("'"c)
            If objOther Is Nothing OrElse TypeOf objOther Is DBNull Then Return szLiteral
            Return Convert.ChangeType(szLiteral, objOther.GetType(), CultureInfo.InvariantCulture)
        End Function

        Private Shared Sub AddSource(ByVal objSources As List(Of KeyValuePair(Of String, DataTable)), ByVal szSource As String, ByVal szAlias As String)
            Dim szName As String = szSource
            Dim szArguments() As String = New String() {}
            Dim nAt As Integer = szSource.IndexOf("("c)
            If nAt >= 0 Then
                szName = szSource.Substring(0, nAt).Trim()
                szArguments = szSource.Substring(nAt + 1).TrimEnd(")"c).Split(","c)
            End If
            If szAlias.Length = 0 Then szAlias = szName

            Dim dt As DataTable
            If String.Compare(szName, "ReportPlayerIndexes", True) = 0 Then
                dt = ReportPlayerIndexes(Convert.ToInt32(szArguments(0).Trim()), Convert.ToInt32(szArguments(1).Trim()))
            Else
                dt = CStore.Table(szName)
                If dt Is Nothing Then Throw New ArgumentException("Unknown table: " & szName)
            End If
            objSources.Add(New KeyValuePair(Of String, DataTable)(szAlias, dt))
        End Sub

        ''' <summary>
        ''' One row a player with the index of the given type (0 the current index, 1 the next one),
        ''' for the players of one club or (0) of all clubs.
        ''' </summary>
        Private Shared Function ReportPlayerIndexes(ByVal nType As Integer, ByVal nClubID As Integer) As DataTable
            Dim szIndex, szDifferential As String
            Select Case nType
                Case 0 : szIndex = "Index" : szDifferential = "TotalDifferential"
                Case 1 : szIndex = "IndexNext" : szDifferential = "TotalDifferentialNext"
                Case Else : Throw New ArgumentException("Unknown index type: " & nType)
            End Select
            Dim dt As New DataTable("ReportPlayerIndexes")
            dt.Columns.Add("PlayerID", GetType(Integer))
            dt.Columns.Add("GARMEREXNumber", GetType(Integer))
            dt.Columns.Add("Index", GetType(Decimal))
            dt.Columns.Add("IndexType", GetType(Integer))
            dt.Columns.Add("TotalDifferential", GetType(Decimal))
            For Each drPlayer As DataRow In CStore.Table("Player").Rows
                If nClubID = 0 OrElse Object.Equals(drPlayer("ClubID"), nClubID) Then
                    dt.Rows.Add(drPlayer("PlayerID"), drPlayer("GARMEREXNumber"), drPlayer(szIndex), drPlayer("IndexType"), drPlayer(szDifferential))
                End If
            Next
            Return dt
        End Function

        ''' <summary>
        ''' Runs one of the program's procedures by name.
        ''' </summary>
        Public Shared Function ExecuteStoredProc(ByVal objCommand As SqlCommand) As Integer
            Select Case objCommand.CommandText
                Case "PlayerSetAllRevisionIDs"
                    ' Points each player at the latest revision of its index; the store keeps one
                    ' index of each type a player, which is always the latest.
                    Return 0
                Case Else
                    Throw New ArgumentException("Unknown procedure: " & objCommand.CommandText)
            End Select
        End Function

    End Class

End Namespace
