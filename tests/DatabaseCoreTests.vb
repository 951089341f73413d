Imports System.IO
Imports Microsoft.Win32
Imports NUnit.Framework
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' Points the program's own settings (TPPGenericFunctions, the registry) at an empty database of the
''' SQL Server stand-in and at a data path that holds copies of database/*.sql, as a fresh install has them;
''' Restore puts the settings back.
''' </summary>
Friend Class TPPTestDatabase

  Private ReadOnly m_objSaved As New Hashtable
  Private ReadOnly m_szRoot As String
  Public ReadOnly ScriptPath As String

  Public Sub New(ByVal szDatabase As String)
    Dim szListen As String
    Dim szPort As String
    Dim objKey As RegistryKey

    m_szRoot = TestContext.CurrentContext.TestDirectory
    While Not File.Exists(Path.Combine(m_szRoot, "stubs/SqlServer/sqlserver.ini"))
      m_szRoot = Path.GetDirectoryName(m_szRoot)
    End While
    For Each szLine As String In File.ReadAllLines(Path.Combine(m_szRoot, "stubs/SqlServer/sqlserver.ini"))
      If szLine.StartsWith("Listen=") Then szListen = szLine.Substring(7).Trim()
      If szLine.StartsWith("Port=") Then szPort = szLine.Substring(5).Trim()
    Next
    ' start.sh starts PostgreSQL and the stand-in only where they are not running yet.
    Using objStart As Process = Process.Start("bash", Path.Combine(m_szRoot, "stubs/SqlServer/start.sh"))
      objStart.WaitForExit()
    End Using
    GARMEREX.Infrastructure.ADO.SQLServer.ExecuteSQL("DROP DATABASE IF EXISTS " & szDatabase.ToLower() & " WITH (FORCE)", _
      GARMEREX.Infrastructure.ADO.SQLServer.BuildConnectionString("sa", "sa", szListen & "," & szPort, "master", False))

    ScriptPath = Path.Combine(Path.GetTempPath(), szDatabase & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(ScriptPath)
    CopyScripts()

    objKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsKey)
    For Each szName As String In objKey.GetValueNames()
      m_objSaved(szName) = objKey.GetValue(szName)
    Next
    objKey.Close()
    TPPGenericFunctions.DatabaseServer = szListen & "," & szPort
    TPPGenericFunctions.DatabaseInstance = szDatabase
    TPPGenericFunctions.DatabaseUser = "sa"
    TPPGenericFunctions.DatabasePW = "sa"
    TPPGenericFunctions.DatabasePath = ScriptPath
  End Sub

  ''' <summary>The upgrade scripts into the data path, where CTPPEngine.UpgradeDB looks for them.</summary>
  Public Sub CopyScripts()
    For Each szFile As String In Directory.GetFiles(Path.Combine(m_szRoot, "database"), "*.sql")
      File.Copy(szFile, Path.Combine(ScriptPath, Path.GetFileName(szFile)), True)
    Next
  End Sub

  ''' <summary>The version the last script reaches: TPP_0810_Flights.sql takes the database to 8.10.</summary>
  Public Function ScriptsVersion() As Decimal
    Dim aszFiles() As String = Directory.GetFiles(Path.Combine(m_szRoot, "database"), "TPP_*.sql")

    Array.Sort(aszFiles)
    Return CDec(Path.GetFileName(aszFiles(aszFiles.Length - 1)).Substring(4, 4)) / 100D
  End Function

  Public Sub Restore()
    Dim objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsKey)

    For Each szName As String In objKey.GetValueNames()
      If Not m_objSaved.ContainsKey(szName) Then objKey.DeleteValue(szName)
    Next
    For Each szName As String In m_objSaved.Keys
      objKey.SetValue(szName, m_objSaved(szName))
    Next
    objKey.Close()
    Directory.Delete(ScriptPath, True)
  End Sub

End Class

''' <summary>
''' The core database scripts (database/TPP_0800_Core.sql and later) through the stand-in: CTPPEngine's
''' upgrade from an empty database, then the course, player and tournament classes of
''' GARMEREX.TPP.BusinessLayer on it.
''' </summary>
<TestFixture>
Public Class DatabaseCoreTests

  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine

  <OneTimeSetUp>
  Public Sub UpgradeEmptyDatabase()
    m_objDatabase = New TPPTestDatabase("GarmerexCoreTests")
    m_objTPP = New CTPPEngine()
  End Sub

  <OneTimeTearDown>
  Public Sub RestoreSettings()
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
  End Sub

  Private Shared Function SchemaObjects() As Integer
    Return Convert.ToInt32(TPPDatabase.ExecuteScalar("SELECT (SELECT count(*) FROM pg_proc p JOIN pg_namespace n ON n.oid = p.pronamespace" & _
      " WHERE n.nspname = 'public') + (SELECT count(*) FROM pg_class c JOIN pg_namespace n ON n.oid = c.relnamespace" & _
      " WHERE n.nspname = 'public')"))
  End Function

  <Test>
  Public Sub UpgradeReachesTheScriptsVersionAndASecondStartChangesNothing()
    Dim nObjects As Integer = SchemaObjects()
    Dim objClub As CCourseClub = m_objTPP.CourseClubs().Add("Upgrade Check Club")

    Assert.AreEqual(m_objDatabase.ScriptsVersion(), m_objTPP.DatabaseVersion())
    Assert.AreEqual(0, Directory.GetFiles(m_objDatabase.ScriptPath, "*.sql").Length, "applied scripts move to SQLProcessed")

    m_objDatabase.CopyScripts()
    Using objAgain As New CTPPEngine()
      Assert.AreEqual(m_objDatabase.ScriptsVersion(), objAgain.DatabaseVersion())
      Assert.AreEqual(1, Convert.ToInt32(TPPDatabase.ExecuteScalar("SELECT count(*) FROM Version")))
      Assert.AreEqual(nObjects, SchemaObjects())
      Assert.IsNotNull(objAgain.CourseClubs().Find(objClub.CourseClubID), "the data stays")
    End Using
    m_objTPP.CourseClubs().Remove(objClub.CourseClubID)
  End Sub

  <Test>
  Public Sub ClubCourseTeesAndHolesReadBackRenameAndDelete()
    Dim objClub As CCourseClub = m_objTPP.CourseClubs().Add("Pine Valley Club", "Pines")
    Dim objCourse As CCourse = objClub.Courses().Add("North")
    Dim objTee As CCourseTee = objCourse.Tees().Add("Blue", TPPGender.Male, 71.3D, 128, 35.6D, 127, 35.7D, 129)
    Dim nHole As Short

    For nHole = 1 To 18
      objTee.Holes().Add(nHole, 300 + nHole, 15, CShort(If(nHole Mod 9 = 0, 5, 4)), nHole)
    Next

    Using objRead As New CTPPEngine(False)
      Dim objTeeRead As CCourseTee = objRead.CourseClubs().Find(objClub.CourseClubID).Courses().Find(objCourse.CourseID).Tees().Find(objTee.CourseTeeID)
      Assert.AreEqual("Pines", objRead.CourseClubs().Find(objClub.CourseClubID).ShortName)
      Assert.AreEqual(128, objTeeRead.Slope(TPPSide.Side18))
      Assert.AreEqual(127, objTeeRead.Slope(TPPSide.Front))
      Assert.AreEqual(18, objTeeRead.Holes().Count)
      Assert.AreEqual(74, objTeeRead.Holes().Par(TPPSide.Side18))
      Assert.AreEqual(37, objTeeRead.Holes().Par(TPPSide.Front))
      Assert.AreEqual(310, objTeeRead.Holes().Find(CShort(10)).Length)
    End Using

    objClub.Name = "Pine Valley Golf Club"
    objClub.Update()
    objCourse.Name = "North Course"
    objCourse.Update()
    Using objRead As New CTPPEngine(False)
      Assert.AreEqual("Pine Valley Golf Club", objRead.CourseClubs().Find(objClub.CourseClubID).Name)
      Assert.AreEqual("North Course", objRead.CourseClubs().Find(objClub.CourseClubID).Courses().Find(objCourse.CourseID).Name)
    End Using

    m_objTPP.CourseClubs().Remove(objClub.CourseClubID)
    Using objRead As New CTPPEngine(False)
      Assert.IsNull(objRead.CourseClubs().Find(objClub.CourseClubID))
    End Using
    Assert.AreEqual(0, Convert.ToInt32(TPPDatabase.ExecuteScalar("SELECT count(*) FROM CourseHole h JOIN CourseTee t ON t.CourseTeeID = h.CourseTeeID" & _
      " WHERE t.CourseTeeID = " & objTee.CourseTeeID)), "the tee's holes go with the club")
  End Sub

  <Test>
  Public Sub NamesAreUniqueIgnoringCaseAndGetUniqueNameNumbersTheCopy()
    Dim objClub As CCourseClub = m_objTPP.CourseClubs().Add("Oak Hill")
    Dim objCopy As CCourseClub = m_objTPP.CourseClubs().Add("oak hill ")
    Dim objTee As CCourseTee = objClub.Courses().Add("East").Tees().Add("White", TPPGender.Male)

    Assert.AreEqual("oak hill (2)", objCopy.Name)
    objCopy.Name = "OAK HILL"
    Assert.IsFalse(objCopy.IsUnique())
    ' Update refuses a taken name (TPPBusinessLayerException; any exception while its constructor
    ' fails under Mono) and the row keeps its name.
    Assert.Catch(Of Exception)(Sub() objCopy.Update())
    Assert.AreEqual("oak hill (2)", TPPDatabase.ExecuteScalar("SELECT Name FROM CourseClub WHERE CourseClubID = " & objCopy.CourseClubID))
    objCopy.Name = "Oak Hill East"
    Assert.IsTrue(objCopy.IsUnique())

    ' A tee name is unique per course and gender: the women's White tee is another tee.
    Assert.AreEqual("White (2)", objTee.Course().Tees().Add("White", TPPGender.Male).Name)
    Assert.AreEqual("White", objTee.Course().Tees().Add("White", TPPGender.Female).Name)

    m_objTPP.CourseClubs().Remove(objCopy.CourseClubID)
    m_objTPP.CourseClubs().Remove(objClub.CourseClubID)
  End Sub

  <Test>
  Public Sub BestScoreRingerGivesTheBestRoundRelativeToPar()
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Ringer Club").Courses().Add("Ringer").Tees().Add("Blue", TPPGender.Male, 72.0D, 113)
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 400, nHole, 4, nHole)
    Next
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Ringer Cup", TPPGender.Male)
    Dim objRound As CTournamentRound = objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, _
                                                                   objTee, CType(Nothing, CCourseTee), #6/1/2024#)
    Dim objPlayerRound As CTournamentPlayerRound = objTournament.Players().Add(m_objTPP.Players().Add(Nothing, "Rory", Nothing, "Ringer", Nothing, _
                                                                                TPPGender.Male, True), HandicapIndex:=5.0D).PlayerRounds(objRound)
    Dim objHoles = objPlayerRound.Holes
    For nHole As Integer = 1 To 18
      objHoles.Add(nHole, If(nHole <= 2, 5, 4), False)
    Next
    objPlayerRound.Holes = objHoles
    Dim objRounds As New CRounds()
    objRounds.Add(objRound.TournamentRoundID)

    Dim dt As DataTable = New GARMEREX.TPP.Scoring.PostProcess.CScoringPostProcess().RunScoringWithRinger(objTournament, False, _
      GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod.None, GARMEREX.TPP.Scoring.PostProcess.TPPScoringLeaderboard.None, objRounds, _
      GARMEREX.TPP.Scoring.PostProcess.TPPRingerValues.BestScore, 1, TPPSide.Side18).Tables(0)

    ' 74 on a par 72 course is two over.
    Assert.AreEqual(74, dt.Rows(0)("SubTotal"))
    Assert.AreEqual(2, dt.Rows(0)("SubTotalRelToPar"))
    m_objTPP.Tournaments().Remove(objTournament.TournamentID)
  End Sub

  <Test>
  Public Sub TournamentWithTwoRoundsTakesAMasterPlayer()
    Dim objTee As CCourseTee = m_objTPP.CourseClubs().Add("Meadow Club").Courses().Add("Meadow").Tees().Add("Red", TPPGender.Female, 70.1D, 121)
    Dim objPlayer As CPlayer = m_objTPP.Players().Add(Nothing, "Ann", Nothing, "Archer", Nothing, TPPGender.Female, True)
    Dim objTournament As CTournament = m_objTPP.Tournaments().Add("Spring Cup", TPPGender.Female)
    Dim objRound1 As CTournamentRound = objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, _
                                                                    CType(Nothing, CCourseTee), objTee, #5/2/2024#)
    Dim objRound2 As CTournamentRound = objTournament.Rounds().Add(2, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, _
                                                                    CType(Nothing, CCourseTee), objTee, #5/3/2024#)
    Dim objEntry As CTournamentPlayer = objTournament.Players().Add(objPlayer, HandicapIndex:=12.4D)

    Using objRead As New CTPPEngine(False)
      Dim objT As CTournament = objRead.Tournaments().Find(objTournament.TournamentID)
      Assert.AreEqual("Spring Cup", objT.Name)
      Assert.AreEqual(2, objT.Rounds().Count)
      Assert.AreEqual(objRound2.TournamentRoundID, objT.Rounds().Find(2, TPPTournamentRoundFind.Round).TournamentRoundID)
      Assert.AreEqual(1, objT.Courses().Count)
      Assert.AreEqual("Archer", objT.Players().Find(objPlayer.PlayerID, TPPTournamentPlayerFind.PlayerID).LastName)
      ' Each round has the player on the round's women's tee; 12.4 * 121 / 113 = 13.28 -> 13.
      Assert.AreEqual(13, objT.Rounds().Find(1, TPPTournamentRoundFind.Round).PlayerRounds(objEntry.TournamentPlayerID).CourseHandicap)
    End Using

    objTournament.Name = "Spring Cup 2024"
    objTournament.Update()
    Assert.AreEqual("Spring Cup 2024", New CTPPEngine(False).Tournaments().Find(objTournament.TournamentID).Name)
    Assert.AreEqual("Spring Cup 2024 (2)", m_objTPP.Tournaments().Add("Spring Cup 2024").Name)

    m_objTPP.Tournaments().Remove(objTournament.TournamentID)
    Assert.IsNull(New CTPPEngine(False).Tournaments().Find(objTournament.TournamentID))
    Assert.AreEqual(0, Convert.ToInt32(TPPDatabase.ExecuteScalar("SELECT count(*) FROM TournamentPlayerRound WHERE TournamentRoundID = " & objRound1.TournamentRoundID)))
    Assert.IsNotNull(New CTPPEngine(False).Players().Find(objPlayer.PlayerID, TPPPlayerFindMethod.ID), "the master player stays")
  End Sub

End Class
