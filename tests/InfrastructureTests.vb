Imports System.Globalization
Imports System.Threading
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.CALSAVIA.Interfaces
Imports System.IO
Imports Microsoft.Win32
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.Infrastructure.Database

''' <summary>
''' Rules of GARMEREX.Infrastructure.Utilities (handicap display, ages) under a fixed en-US culture.
''' </summary>
<TestFixture>
Public Class UtilitiesGeneralTests

  Private m_objCulture As CultureInfo
  Private m_objUICulture As CultureInfo

  <SetUp>
  Public Sub SetCulture()
    m_objCulture = Thread.CurrentThread.CurrentCulture
    m_objUICulture = Thread.CurrentThread.CurrentUICulture
    Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
    Thread.CurrentThread.CurrentUICulture = New CultureInfo("en-US")
  End Sub

  <TearDown>
  Public Sub RestoreCulture()
    Thread.CurrentThread.CurrentCulture = m_objCulture
    Thread.CurrentThread.CurrentUICulture = m_objUICulture
  End Sub

  <Test>
  Public Sub AgeCountsAYearOnlyFromTheBirthday()
    Assert.AreEqual(19, General.CalculateAge(#6/15/2000#, #6/14/2020#))
    Assert.AreEqual(20, General.CalculateAge(#6/15/2000#, #6/15/2020#))
  End Sub

  <Test>
  Public Sub PlusHandicapIsStoredNegativeAndShownWithSign()
    Assert.AreEqual("+2.3", General.HandicapIndexFormat(-2.3D))
    Assert.AreEqual(-2.3D, General.HandicapIndexFromString("+2.3"))
  End Sub

  <Test>
  Public Sub NoIndexShowsNHOrTheSuffix()
    Assert.AreEqual("NH", General.HandicapIndexFormat(999D))
    Assert.AreEqual("R", General.HandicapIndexFormat(999D, "R"))
    Assert.AreEqual(999D, General.HandicapIndexFromString("nh"))
  End Sub

  <Test>
  Public Sub IndexTextAllowsOneDecimalInsidePlus9Point9To99Point9()
    Assert.IsTrue(General.HandicapIndexValid("+9.9"))
    Assert.IsFalse(General.HandicapIndexValid("+10.0"))
    Assert.IsFalse(General.HandicapIndexValid("99.9"))
    Assert.IsFalse(General.HandicapIndexValid("12.45"))
  End Sub

  <Test>
  Public Sub IndexFromDifferentialTruncatesNinetySixPercent()
    Assert.AreEqual(14.4D, General.HandicapIndexFromTotalDifferential(151D))
    Assert.AreEqual(999D, General.HandicapIndexFromTotalDifferential(9999D))
  End Sub

  <Test>
  Public Sub CourseHandicapScalesIndexBySlopeOver113()
    Assert.AreEqual(14, General.CourseHandicapCalculate(12.4D, 130))
  End Sub

  <Test>
  Public Sub EnumValueWithoutAMemberShowsItsNumber()
    Assert.AreEqual("99", GARMEREXEnumConverter.GetEnumDescription(CType(99, DayOfWeek)))
  End Sub

  <Test>
  Public Sub RepairKeepsEscapedEntitiesAndCDataOverSeveralLines()
    Dim szFile As String = Path.GetTempFileName()
    Try
      File.WriteAllText(szFile, "<Root>" & vbCrLf & _
        "<Row><Name>Smith &amp; Sons</Name><Note>A & B</Note><Text><![CDATA[first line" & vbCrLf & _
        "x < y & z]]></Text></Row>" & vbCrLf & "</Root>" & vbCrLf)
      GARMEREX.Infrastructure.Utilities.XML.Repair(szFile)
      Dim objDS As New DataSet()
      objDS.ReadXml(szFile)
      Dim dr As DataRow = objDS.Tables("Row").Rows(0)
      Assert.AreEqual("Smith & Sons", dr("Name"))
      Assert.AreEqual("A & B", dr("Note"))
      StringAssert.StartsWith("first line", CStr(dr("Text")))
      StringAssert.EndsWith("x < y & z", CStr(dr("Text")))
    Finally
      File.Delete(szFile)
    End Try
  End Sub

End Class

''' <summary>
''' Rules of GARMEREX.CALSAVIA.Interfaces, the handicap program interface, that need no installed handicap program.
''' </summary>
<TestFixture>
Public Class CALSAVIAInterfacesTests

  <Test>
  Public Sub WithoutTheHandicapProgramNoInterfaceAndNoPlayers()
    Assert.IsNull(CALSAVIA2005Interface.CreateInstance())
    Assert.IsNull(PlayerInformation.PlayerList(Nothing))
  End Sub

  <Test>
  Public Sub FullNamePutsLastNameAndSuffixBeforeTheComma()
    Assert.AreEqual("Smith Jr, Dr John Q", PlayerInformation.BuildNameFull("Dr", "John", "Q", "Smith", "Jr"))
    Assert.AreEqual("Smith", PlayerInformation.BuildNameFull("", "", "", "Smith", ""))
  End Sub

  <Test>
  Public Sub TeeNameLabelsEveryGenderButFemaleMens()
    Assert.AreEqual("Oak Club - North - Blue (Womens)", TeeInformation.BuildFullName("Oak Club", "North", "Blue", CALSAVIAGender.Female))
    Assert.AreEqual("Blue (Mens)", TeeInformation.BuildFullName("", "", "Blue", CALSAVIAGender.Unknown))
  End Sub

  <Test>
  Public Sub ClubNumberIsPaddedNotCut()
    Assert.AreEqual("07-042", ClubInformation.BuildClubNumberDisplay(7, 42))
    Assert.AreEqual("123-45678", TeeInformation.BuildClubNumberDisplay(123, 45678))
  End Sub

  <Test>
  Public Sub HoleRowWithoutOptionalColumnsLoadsZeros()
    Dim dt As New DataTable()
    dt.Columns.Add(HoleInformation.FieldHoleID, GetType(Integer))
    dt.Columns.Add(HoleInformation.FieldHole, GetType(Integer))
    dt.Columns.Add(HoleInformation.FieldPar, GetType(Integer))
    dt.Rows.Add(31, 7, DBNull.Value)

    Dim objHole As HoleInformation = HoleInformation.Load(dt.Rows(0))
    Assert.AreEqual(7, objHole.Hole)
    Assert.AreEqual(0, objHole.Par)
    Assert.AreEqual(0, objHole.Yards)
  End Sub

End Class

''' <summary>
''' Rules of GARMEREX.TPP.Infrastructure that need no database.
''' </summary>
<TestFixture>
Public Class TPPInfrastructureTests

  Private Const mc_szTestKey As String = "Software\GARMEREX.Tests\TPPSettings"

  <Test>
  Public Sub RoundsKeepOneEntryPerRoundAndTheFirstSettings()
    Dim objRounds As New CRounds()
    Assert.AreEqual(0, objRounds.Add(12, TPPScoringMethod.BestScore, 2))
    Assert.AreEqual(1, objRounds.Add(15))
    Assert.AreEqual(0, objRounds.Add(12, TPPScoringMethod.BestScore, 4))
    Assert.AreEqual(2, objRounds.Count)
    Assert.AreEqual(2, CType(objRounds(0), CRound).Balls)
    Assert.AreEqual("12,15", objRounds.InClause())
  End Sub

  <Test>
  Public Sub SettingsKeyGivenHasDefaultsButNoDataPathFallback()
    Registry.CurrentUser.DeleteSubKeyTree(mc_szTestKey, False)
    Dim objKey As RegistryKey = Registry.CurrentUser.CreateSubKey(mc_szTestKey)
    Try
      Assert.AreEqual("GHINTPP", TPPGenericFunctions.DatabaseInstance(objKey))
      Assert.IsNull(TPPGenericFunctions.DatabasePath(objKey))
      TPPGenericFunctions.DatabasePath(objKey) = "/srv/tpp"
      Assert.AreEqual("/srv/tpp", TPPGenericFunctions.DatabasePath(objKey))
    Finally
      objKey.Close()
      Registry.CurrentUser.DeleteSubKeyTree(mc_szTestKey, False)
    End Try
  End Sub

End Class

''' <summary>
''' DatabaseUpgrade with DatabaseUpgradeType.TPP (the way CTPPEngine.UpgradeDB calls it) through the
''' SQL Server stand-in: GO batches, the version check and the move to SQLProcessed.
''' </summary>
<TestFixture>
Public Class DatabaseUpgradeStandInTests

  Private m_szConnect As String
  Private m_szDir As String

  <OneTimeSetUp>
  Public Sub StartStandIn()
    Dim szRoot As String = TestContext.CurrentContext.TestDirectory
    Dim szIni As String
    Dim szListen As String
    Dim szPort As String

    While Not File.Exists(Path.Combine(szRoot, "stubs/SqlServer/sqlserver.ini"))
      szRoot = Path.GetDirectoryName(szRoot)
    End While
    szIni = Path.Combine(szRoot, "stubs/SqlServer/sqlserver.ini")
    For Each szLine As String In File.ReadAllLines(szIni)
      If szLine.StartsWith("Listen=") Then szListen = szLine.Substring(7).Trim()
      If szLine.StartsWith("Port=") Then szPort = szLine.Substring(5).Trim()
    Next
    ' start.sh starts PostgreSQL and the stand-in only where they are not running yet.
    Using objStart As Process = Process.Start("bash", Path.Combine(szRoot, "stubs/SqlServer/start.sh"))
      objStart.WaitForExit()
    End Using
    m_szConnect = GARMEREX.Infrastructure.ADO.SQLServer.BuildConnectionString("sa", "sa", szListen & "," & szPort, "GarmerexUpgradeTests", False)
  End Sub

  <SetUp>
  Public Sub MakeTable()
    GARMEREX.Infrastructure.ADO.SQLServer.ExecuteSQL("DROP TABLE IF EXISTS UpgradeTest; CREATE TABLE UpgradeTest (N integer)", m_szConnect)
    m_szDir = Path.Combine(Path.GetTempPath(), "GARMEREXUpgrade" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(m_szDir)
  End Sub

  <TearDown>
  Public Sub RemoveScriptDirectory()
    Directory.Delete(m_szDir, True)
  End Sub

  Private Function WriteScript(ByVal ParamArray aszBatch() As String) As String
    Dim szFile As String = Path.Combine(m_szDir, "TPP_0001.sql")
    File.WriteAllText(szFile, String.Join(vbCrLf & "GO" & vbCrLf, aszBatch) & vbCrLf & "GO" & vbCrLf)
    Return szFile
  End Function

  Private Function RowCount() As Integer
    Return Convert.ToInt32(GARMEREX.Infrastructure.ADO.SQLServer.ExecuteScalar("SELECT COUNT(*) FROM UpgradeTest", m_szConnect))
  End Function

  <Test>
  Public Sub NoScriptsIsAnUpgradeThatLeavesNoLock()
    Assert.IsTrue(DatabaseUpgrade.UpgradeFromDirectory(DatabaseUpgradeType.TPP, m_szConnect, m_szDir, False))
    Assert.AreEqual(0, Directory.GetFiles(m_szDir).Length)
  End Sub

  <Test>
  Public Sub BatchesRunAndTheScriptMovesToProcessed()
    Dim szFile As String = WriteScript("INSERT INTO UpgradeTest VALUES (1)", "-- GARMEREX Version Check" & vbCrLf & "SELECT 1", "INSERT INTO UpgradeTest VALUES (2)")

    Assert.IsTrue(DatabaseUpgrade.UpgradeFromDirectory(DatabaseUpgradeType.TPP, m_szConnect, m_szDir, False))
    Assert.AreEqual(2, RowCount())
    Assert.IsFalse(File.Exists(szFile))
    Assert.IsTrue(File.Exists(Path.Combine(m_szDir, DatabaseUpgrade.ProcessedDirectory, "TPP_0001.sql")))
  End Sub

  <Test>
  Public Sub AppliedVersionSkipsTheRestButTheScriptStillMoves()
    WriteScript("-- GARMEREX Version Check" & vbCrLf & "SELECT 0", "INSERT INTO UpgradeTest VALUES (1)")

    Assert.IsTrue(DatabaseUpgrade.UpgradeFromDirectory(DatabaseUpgradeType.TPP, m_szConnect, m_szDir, False))
    Assert.AreEqual(0, RowCount())
    Assert.IsTrue(File.Exists(Path.Combine(m_szDir, DatabaseUpgrade.ProcessedDirectory, "TPP_0001.sql")))
  End Sub

  <Test>
  Public Sub BatchAfterTheLastGoStillRuns()
    File.WriteAllText(Path.Combine(m_szDir, "TPP_0001.sql"), "INSERT INTO UpgradeTest VALUES (1)" & vbCrLf & "GO" & vbCrLf & "INSERT INTO UpgradeTest VALUES (2)" & vbCrLf)

    Assert.IsTrue(DatabaseUpgrade.UpgradeFromDirectory(DatabaseUpgradeType.TPP, m_szConnect, m_szDir, False))
    Assert.AreEqual(2, RowCount())
  End Sub

  <Test>
  Public Sub LineStartingWithAWordThatBeginsWithGoStaysInItsBatch()
    WriteScript("INSERT INTO UpgradeTest (N)" & vbCrLf & "SELECT N FROM (SELECT 1 AS N) AS" & vbCrLf & "gone")

    Assert.IsTrue(DatabaseUpgrade.UpgradeFromDirectory(DatabaseUpgradeType.TPP, m_szConnect, m_szDir, False))
    Assert.AreEqual(1, RowCount())
  End Sub

  <Test>
  Public Sub RelativeScriptDirectoryIsFound()
    Dim szCurrent As String = Environment.CurrentDirectory
    WriteScript("INSERT INTO UpgradeTest VALUES (1)")
    Try
      Environment.CurrentDirectory = Path.GetDirectoryName(m_szDir)
      Assert.IsTrue(DatabaseUpgrade.UpgradeFromDirectory(DatabaseUpgradeType.TPP, m_szConnect, Path.GetFileName(m_szDir), False))
    Finally
      Environment.CurrentDirectory = szCurrent
    End Try
    Assert.AreEqual(1, RowCount())
  End Sub

  <Test>
  Public Sub OutOfSyncRollsBackAndKeepsTheScript()
    Dim szFile As String = WriteScript("INSERT INTO UpgradeTest VALUES (1)", "-- GARMEREX Version Check" & vbCrLf & "SELECT 2")

    Assert.Throws(Of DatabaseScriptOutOfSyncError)(Sub() DatabaseUpgrade.UpgradeFromDirectory(DatabaseUpgradeType.TPP, m_szConnect, m_szDir, False))
    Assert.AreEqual(0, RowCount())
    Assert.IsTrue(File.Exists(szFile))
  End Sub

End Class
