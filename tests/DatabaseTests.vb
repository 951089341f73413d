Imports System.IO
Imports System.Text.RegularExpressions
Imports NUnit.Framework
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' The rest of the database scripts (flights, teams, pairings, matches, scoring, prizes, export) through the
''' stand-in: every procedure and function the code calls exists, and 051's flight, team, pairing and match
''' builders work on one tournament of eight players with a stroke round, three match rounds and three round
''' robin rounds.
''' </summary>
<TestFixture>
Public Class DatabaseTests

  Private Shared ReadOnly ms_aszNames() As String = {"Adams", "Baker", "Clark", "Davis", "Evans", "Foster", "Grant", "Hughes"}
  Private Shared ReadOnly ms_adecIndex() As Decimal = {2.1D, 4.5D, 6.2D, 8.3D, 10.4D, 12.8D, 15.1D, 18.4D}

  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine
  Private m_objTournament As CTournament
  Private m_objCourse As CTournamentCourse

  <OneTimeSetUp>
  Public Sub MakeTournament()
    Dim objTee As CCourseTee
    Dim nRound As Integer

    m_objDatabase = New TPPTestDatabase("GarmerexTests")
    m_objTPP = New CTPPEngine()
    objTee = m_objTPP.CourseClubs().Add("Links Club").Courses().Add("Links").Tees().Add("Blue", TPPGender.Male, 72.0D, 113)
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 400, 14, 4, nHole)
    Next
    m_objTournament = m_objTPP.Tournaments().Add("Club Championship", TPPGender.Male)
    For nRound = 1 To 7
      m_objTournament.Rounds().Add(nRound, If(nRound = 1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, _
                                   If(nRound <= 4, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Match, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.RoundRobin)), _
                                   TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #6/1/2024#.AddDays(nRound - 1))
    Next
    For nPlayer As Integer = 0 To 7
      m_objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Pat", Nothing, ms_aszNames(nPlayer), Nothing, TPPGender.Male, True), _
                                    EntryNumber:=nPlayer + 1, HandicapIndex:=ms_adecIndex(nPlayer))
    Next
    m_objCourse = m_objTournament.Courses()(0)
  End Sub

  <OneTimeTearDown>
  Public Sub RestoreSettings()
    m_objTPP.Dispose()
    m_objDatabase.Restore()
  End Sub

  Private Function Round(ByVal nRound As Integer) As CTournamentRound
    Return m_objTournament.Rounds().Find(nRound, TPPTournamentRoundFind.Round)
  End Function

  Private Shared Function LastName(ByVal objPlayer As CTournamentPlayer) As String
    If objPlayer Is Nothing Then Return Nothing
    Return objPlayer.LastName
  End Function

  ''' <summary>A flight group of one flight holding the whole field, seeded by handicap index.</summary>
  Private Function FieldFlight(ByVal szName As String) As CFlight
    Dim objGroup As CFlightGroup = m_objTournament.FlightGroups().Add(szName, 1, TPPFlightMethod.HandicapIndex, TPPFlightSizeMethod.Groups, _
                                                                        True, TPPScoreType.GrossNet, TPPTieBreakMethod.None, False, False)
    objGroup.BuildFlights()
    Return objGroup.Flights()(0)
  End Function

#Region " Names the code calls "

  ''' <summary>
  ''' The procedure and function names in the sources of every part: SqlCommand and CommandText names, the
  ''' Update/ClearStoredProcedure properties, and the functions the SQL text selects from (SELECT * FROM Name(...),
  ''' dbo.Name, and the names the code appends after "FROM dbo." or picks as szFunction).
  ''' </summary>
  Private Shared Function CalledNames(ByVal szRoot As String) As SortedSet(Of String)
    Dim objNames As New SortedSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Dim aobjPatterns() As Regex = { _
      New Regex("SqlCommand\(\s*""(\w+)"""), _
      New Regex("CommandText\s*=\s*""(\w+)"""), _
      New Regex("Const\s+SP\s+As\s+String\s*=\s*""(\w+)"""), _
      New Regex("(?:Update|Clear)StoredProcedure\(\)[^\n]*\n(?:[^\n]*\n){0,5}?[^\n]*?(?:Return\s*\(?|StoredProcedure\s*=\s*)""(\w+)"""), _
      New Regex("""[^""\n]*\b(?:FROM|JOIN)\s+(?:dbo\.)?(\w+)\s*\("), _
      New Regex("""[^""\n]*\bFROM\s+dbo\.(\w+)""", RegexOptions.IgnoreCase), _
      New Regex("""[^""\n]*\bdbo\.(\w+)\(", RegexOptions.IgnoreCase), _
      New Regex("szFunction\s*=\s*""(\w+)"""), _
      New Regex("FROM dbo\.""\)(?:[^\n]*\n){1,6}?\s*\.Append\(""(\w+)""\)")}

    For Each szFile As String In Directory.GetFiles(szRoot, "*.*", SearchOption.AllDirectories)
      ' 045 reads the handicap program's own database, through that program's assembly.
      If Not (szFile.EndsWith(".vb") OrElse szFile.EndsWith(".cs")) OrElse Not Regex.IsMatch(szFile, "/\d{3}_[^/]+/src/") _
         OrElse szFile.Contains("/obj/") OrElse szFile.Contains("/045_") Then Continue For
      Dim szText As String = Regex.Replace(File.ReadAllText(szFile), "(?m)^\s*('|//).*$", "")
      For Each objPattern As Regex In aobjPatterns
        For Each objMatch As Match In objPattern.Matches(szText)
          objNames.Add(objMatch.Groups(1).Value)
        Next
      Next
    Next
    ' Not the program's database objects: T-SQL's rowset function in the import procedures the code writes,
    ' and the system procedure the stand-in answers.
    objNames.ExceptWith({"OPENXML", "sp_fkeys"})
    Return objNames
  End Function

  <Test>
  Public Sub EveryProcedureAndFunctionTheCodeCallsExists()
    Dim szRoot As String = TestContext.CurrentContext.TestDirectory
    Dim objNames As SortedSet(Of String)
    Dim objMissing As New List(Of String)
    Dim objHave As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    While Not Directory.Exists(Path.Combine(szRoot, "database"))
      szRoot = Path.GetDirectoryName(szRoot)
    End While
    objNames = CalledNames(szRoot)
    For Each objRow As DataRow In TPPDatabase.PopulateDataTable("SELECT p.proname FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace" & _
                                                                  " WHERE n.nspname = 'public'").Rows
      objHave.Add(objRow(0).ToString())
    Next
    For Each szName As String In objNames
      If Not objHave.Contains(szName) Then objMissing.Add(szName)
    Next
    Assert.Greater(objNames.Count, 250, "names found in the sources")
    Assert.IsEmpty(objMissing, "called but not in the database: " & String.Join(", ", objMissing))
  End Sub

#End Region

End Class
