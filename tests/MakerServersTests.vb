Imports System.Data.OleDb
Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports NUnit.Framework
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Controls.Grid
Imports GARMEREX.Infrastructure.Inquiry
Imports GARMEREX.Infrastructure.Reports
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.PlugIn
Imports GARMEREX.TPP.PlugIns.ESInterface

''' <summary>
''' The jobs that end at the maker's servers, against the stand-in (stubs/WebServices) that the
''' fixture starts on 127.0.0.1:8481 (the tests' settings, tests/App.config) over a data folder of
''' its own: a club and two golfers. It runs first: under Mono, in NUnit's test domain, the
''' settings read empty once InternetWebTests has served a request through HttpListener, and so they
''' do once a query value with a space has been encoded (System.Web's HttpUtility): the names the tests
''' send have none, but for the posted score's course name, which is why that test's name sorts last.
''' </summary>
<TestFixture, Order(1)>
Public Class MakerServersTests

  Private Const mc_nPort As Integer = 8481
  Private Const mc_nFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
  Private m_szRoot As String
  Private m_szData As String
  Private m_objServer As Process
  Private m_objDatabase As TPPTestDatabase
  Private m_objTPP As CTPPEngine

  <OneTimeSetUp>
  Public Sub StartStandIn()
    Dim szRoot As String = TestContext.CurrentContext.TestDirectory
    While Not File.Exists(Path.Combine(szRoot, "stubs/WebServices/webservices.py"))
      szRoot = Path.GetDirectoryName(szRoot)
    End While
    m_szRoot = szRoot
    m_szData = Path.Combine(Path.GetTempPath(), "GARMEREXMakerServers" & Guid.NewGuid().ToString("N"))
    Directory.CreateDirectory(m_szData)
    File.WriteAllText(Path.Combine(m_szData, "clubs.csv"), "Assoc,Club,Password,ClubName" & vbLf & "12,345,demo,Riverside Golf Club" & vbLf)
    File.WriteAllText(Path.Combine(m_szData, "golfers.csv"), "GARMEREXNumber,FirstName,LastName,Gender,HcpDiff,HcpDate,Assoc,Club,Holes" & vbLf & _
      "1000001,Alan,Baker,M,151,20260901,12,345,18" & vbLf & "1000005,Ed,Fox,M,42,20260815,12,346,18" & vbLf & "1000005,Ed,Fox,M,60,20260901,12,347,18" & vbLf)

    Dim objStart As New ProcessStartInfo("/usr/bin/python3", String.Format("""{0}"" {1} ""{2}""", Path.Combine(szRoot, "stubs/WebServices/webservices.py"), mc_nPort, m_szData))
    objStart.UseShellExecute = False
    objStart.RedirectStandardError = True
    m_objServer = Process.Start(objStart)
    For nTry As Integer = 1 To 50
      If m_objServer.HasExited Then Assert.Fail("The web services stand-in did not start: " & m_objServer.StandardError.ReadToEnd())
      Try
        Using objProbe As New TcpClient("127.0.0.1", mc_nPort)
          Exit For
        End Using
      Catch ex As SocketException
        Threading.Thread.Sleep(100)
      End Try
    Next
  End Sub

  <OneTimeTearDown>
  Public Sub StopStandIn()
    If m_objTPP IsNot Nothing Then m_objTPP.Dispose()
    If m_objDatabase IsNot Nothing Then m_objDatabase.Restore()
    If m_objServer IsNot Nothing AndAlso Not m_objServer.HasExited Then m_objServer.Kill()
    Directory.Delete(m_szData, True)
  End Sub

  ''' <summary>Update Handicap Indexes via Inquiry, Prompt: a golfer of two clubs is answered for each, and the user picks one (frmInquiryReconcile).</summary>
  <Test, Timeout(30000)>
  Public Sub AGolferOfTwoClubsIsReconciledByTheUser()
    Dim nShown As Integer
    Using tmr As New Timer() With {.Interval = 100}
      AddHandler tmr.Tick, Sub()
                             For Each frm As Form In Application.OpenForms
                               If TypeOf frm Is frmInquiryReconcile AndAlso frm.Visible Then
                                 Dim grd As C1.Win.C1FlexGrid.C1FlexGrid = CType(frm.Controls.Find("grdHI", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
                                 nShown = grd.Rows.Count - grd.Rows.Fixed
                                 frm.DialogResult = DialogResult.OK
                                 Exit For
                               End If
                             Next
                           End Sub
      tmr.Start()
      Dim objResult As CGHINInquiryResult = New CGHINInquiry(12, 345, "demo").MultipleGolfers(New Integer() {1000005}, InquiryMultipleSelector.Prompt)
      Assert.AreEqual(1, objResult.InquiryList.Count)
    End Using
    Assert.AreEqual(2, nShown)
  End Sub

  <Test>
  Public Sub InquiryAnswersTheHandicapIndexOfTheGolferFile()
    Dim objResult As CGHINInquiryResult = New CGHINInquiry(12, 345, "demo").MultipleGolfers(New Integer() {1000001, 1234567}, InquiryMultipleSelector.LowestHI)

    Assert.IsTrue(objResult.LoginOK)
    Assert.AreEqual(2, objResult.InquiryList.Count)
    Assert.AreEqual(14.4D, objResult.InquiryList(0).HandicapIndex)
    Assert.AreEqual(CGHINInquiryItem.GolferStatus.Invalid, objResult.InquiryList(1).Status)
  End Sub

  ''' <summary>A reply that is no well-formed XML (a name in the golfer file holds a control character) fails the inquiry with a message.</summary>
  <Test>
  Public Sub InquiryWhoseReplyCannotBeReadFails()
    Dim szGolfers As String = Path.Combine(m_szData, "golfers.csv")
    Dim szSaved As String = File.ReadAllText(szGolfers)
    File.AppendAllText(szGolfers, "1000009,Gus,Ha" & ChrW(1) & "ll,M,80,20260901,12,345,18" & vbLf)
    Try
      Dim objResult As CGHINInquiryResult = New CGHINInquiry(12, 345, "demo").MultipleGolfers(New Integer() {1000001, 1000009}, InquiryMultipleSelector.LowestHI)

      Assert.IsFalse(objResult.LoginOK)
      StringAssert.Contains("could not be read", objResult.LoginFailureMessage)
    Finally
      File.WriteAllText(szGolfers, szSaved)
    End Try
  End Sub

  ''' <summary>The inquiry's answers are listed for acceptance also for a golfer whom no tournament player carries.</summary>
  <Test>
  Public Sub InquiryAnswerForAGolferOutsideTheTournamentIsListed()
    Dim objTee As CCourseTee = TPP().CourseClubs().Add("Hillside").Courses().Add("Hillside").Tees().Add("Blue", TPPGender.Male, 70.4D, 121)
    Dim objTournament As CTournament = TPP().Tournaments().Add("Inquiry Cup", TPPGender.Male)
    Dim objRound As CTournamentRound = objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #9/6/2026#)
    Dim objList As CGHINInquiryList = New CGHINInquiry(12, 345, "demo").MultipleGolfers(New Integer() {1000001}, InquiryMultipleSelector.LowestHI).InquiryList

    Using frm As New GARMEREX.TPP.PlugIns.Inquiry.frmTPlayerInquiryAccept(New GARMEREX.TPP.PlugIns.Inquiry.TPPInquiry(), objTournament.Players(), objList, objRound)
      Dim grd As C1.Win.C1FlexGrid.C1FlexGrid = CType(frm.Controls.Find("grdPlayer", True)(0), C1.Win.C1FlexGrid.C1FlexGrid)
      Assert.AreEqual(grd.Rows.Fixed + 1, grd.Rows.Count)
      Assert.AreEqual("1000001", Convert.ToString(grd(grd.Rows.Fixed, GARMEREX.TPP.PlugIns.Inquiry.InquiryAcceptGridColumns.GARMEREXNumber)))
    End Using
  End Sub

  ''' <summary>The engine over the fixture's database, its club number that of the stand-in's club, on a LAN.</summary>
  Private Function TPP() As CTPPEngine
    If m_objTPP Is Nothing Then
      m_objDatabase = New TPPTestDatabase("GarmerexMakerServers")
      m_objTPP = New CTPPEngine()
      With m_objTPP.ClubNumber()
        .AssociationNumber1 = 12
        .ClubNumber1 = 345
        .Password = "demo"
        .Update()
      End With
      TPPGlobalPreferences.PreferenceGlobal(TPPGlobalStringPreferences.InternetConnectionMethod) = GARMEREX.Infrastructure.Internet.GARMEREXConnectionMethod.LAN.ToString()
    End If
    Return m_objTPP
  End Function

  Private Shared Function Selection(ByVal frm As Form) As GARMEREXSelection
    Return CType(frm.Controls.Find("gsReport", True)(0), GARMEREXSelection)
  End Function

  <Test>
  Public Sub ClubDataListsTheMembersOfTheClub()
    Dim objData As CClubDataViaWeb = CClubDataViaWeb.LoadFromWeb(New PlugInsMenuTests.CTestHost() With {.Engine = TPP()}, AddressOf Progress)

    Assert.IsNotNull(objData)
    Assert.AreEqual("Riverside Golf Club", objData.ClubName())
    Assert.AreEqual(1, objData.Player().Rows.Count)
    Assert.AreEqual(1000001, CClubDataViaWeb.PlayerGARMEREXNumber(objData.Player().Rows(0)))
  End Sub

  ''' <summary>
  ''' Reports > Import from GARMEREX Server: the two reports of an export that Reports > Export wrote
  ''' (CImportExport, the forms' Friend class) and the server holds are listed by the import form and
  ''' imported at OK, each once (each row's file holds its report alone).
  ''' </summary>
  <Test>
  Public Sub AReportHeldOnTheServerIsListedAndImported()
    Dim szDir As String = Path.Combine(m_szData, "reportdb")
    Dim szReports As String = Path.Combine(szDir, "Reports.mdb")
    Dim objZip As Object = Activator.CreateInstance(GetType(CReport).Assembly.GetType("GARMEREX.Infrastructure.Reports.CImportExport"), True)
    Dim alIDs As New ArrayList
    Directory.CreateDirectory(szDir)
    Directory.CreateDirectory(Path.Combine(m_szData, "reports"))
    File.Copy(Path.Combine(m_szRoot, "bin/Reports_Template.mdb"), Path.Combine(szDir, "Reports_Template.mdb"))
    Using cn As New OleDbConnection(OLEDB.BuildAccessConnectString(Path.Combine(szDir, "Reports_Template.mdb"), "", "Admin", ""))
      cn.Open()
      Using com As New OleDbCommand("INSERT INTO ReportGroup (GroupID, Name, FromClause, SortOrder, AllowCustom) VALUES (1, 'Players', 'Players', 1, 1)", cn)
        com.ExecuteNonQuery()
      End Using
    End Using

    Using objEngine As New CReportEngine("", szReports, "", "Maker servers tests", True)
      For Each szName As String In New String() {"Names", "Scores"}
        Dim objReport As New CReport(objEngine.ReportGroups.Find(1))
        objReport.Name = szName
        objEngine.ReportGroups.Find(1).Reports.Add(objReport)
        alIDs.Add(CInt(OLEDB.ExecuteScalar("SELECT ReportID FROM Report WHERE Name = '" & szName & "'", objEngine.ReportDatabaseConnectionString, 0)))
      Next
      objZip.ExportToFile(Path.Combine(m_szData, "reports/Names.zip"), objEngine.ReportDatabaseConnectionString, objEngine.ReportGroups, alIDs)
      objEngine.ReportGroups.Find(1).Reports.Remove("Names")
      objEngine.ReportGroups.Find(1).Reports.Remove("Scores")

      Using frm As New GARMEREX.Infrastructure.Reports.frmImportExport(objEngine, 12, 345, "demo", GARMEREX.Infrastructure.Reports.ImportExportModes.ImportFromWeb)
        Assert.AreEqual(2, Selection(frm).Available.Count)
        Selection(frm).MoveToSelected(True)
        CType(frm.Controls.Find("chkImportName", True)(0), CheckBox).Checked = True
        CallPrivate(frm, "cmdOK_Click", frm, EventArgs.Empty)
      End Using
      Assert.AreEqual(2, objEngine.ReportGroups.Find(1).Reports.Count)
      Assert.IsNotNull(objEngine.ReportGroups.Find(1).Reports.Find("Scores"))
    End Using
  End Sub

  ''' <summary>
  ''' Score Cards > Import from GARMEREX Server: a card that Score Cards > Export wrote from one data folder and
  ''' the server holds is listed and imported, layout file and all, into another.
  ''' </summary>
  <Test>
  Public Sub AScoreCardHeldOnTheServerIsListedAndImported()
    Dim szShipped As String = Path.Combine(m_szRoot, "GARMEREX.TPP.ScoreCards/src")
    Dim szFrom As String = Path.Combine(m_szData, "cardsfrom")
    Dim szTo As String = Path.Combine(m_szData, "cardsto")
    Dim objSaved As Object
    Dim objEngine As GARMEREX.TPP.ScoreCards.CTppScoreCardEngine
    Dim objTPP As CTPPEngine = TPP()
    Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsKey)
      objSaved = objKey.GetValue(TPPGenericFunctions.ReportDB)
    End Using
    For Each szDir As String In New String() {szFrom, szTo}
      Directory.CreateDirectory(szDir)
      For Each szFile As String In New String() {"ScorecardsTemplate.xml", "scorecard_Standard.xml"}
        File.Copy(Path.Combine(szShipped, szFile), Path.Combine(szDir, szFile))
      Next
    Next
    File.WriteAllText(Path.Combine(szFrom, "Scorecards.xml"), File.ReadAllText(Path.Combine(szShipped, "ScorecardsTemplate.xml")).Replace("</Scorecards>", _
      "<Card><Name>ClubCard</Name><File>scorecard_ClubCard.xml</File><Description>Ours</Description><ValidIndividual>true</ValidIndividual><ValidPairingGroup>true</ValidPairingGroup>" & _
      "<ValidTeam>true</ValidTeam><ValidMatch>true</ValidMatch><ValidBlank>true</ValidBlank><AllowScoring>true</AllowScoring><ReadOnly>false</ReadOnly></Card></Scorecards>"))
    File.Copy(Path.Combine(szShipped, "scorecard_Standard.xml"), Path.Combine(szFrom, "scorecard_ClubCard.xml"))
    Directory.CreateDirectory(Path.Combine(m_szData, "scorecards"))

    Try
      TPPGenericFunctions.ReportDatabasePath = szFrom
      Using frm As New GARMEREX.TPP.ScoreCards.frmImportExport(New GARMEREX.TPP.ScoreCards.CTppScoreCardEngine(objTPP), GARMEREX.TPP.ScoreCards.ImportExportModes.Export)
        Selection(frm).MoveToSelected(True)
        frm.Controls.Find("txtFile", True)(0).Text = Path.Combine(m_szData, "scorecards/Cards.zip")
        CallPrivate(frm, "Export")
      End Using

      TPPGenericFunctions.ReportDatabasePath = szTo
      objEngine = New GARMEREX.TPP.ScoreCards.CTppScoreCardEngine(objTPP)
      Using frm As New GARMEREX.TPP.ScoreCards.frmImportExport(objEngine, GARMEREX.TPP.ScoreCards.ImportExportModes.ImportFromWeb)
        Assert.IsTrue(frm.LoadedOK)
        Assert.AreEqual(1, Selection(frm).Available.Count)
        Selection(frm).MoveToSelected(True)
        CallPrivate(frm, "cmdOK_Click", frm, EventArgs.Empty)
      End Using
    Finally
      Using objKey As RegistryKey = Registry.LocalMachine.CreateSubKey(TPPGenericFunctions.SettingsKey)
        If objSaved Is Nothing Then
          objKey.DeleteValue(TPPGenericFunctions.ReportDB, False)
        Else
          objKey.SetValue(TPPGenericFunctions.ReportDB, objSaved)
        End If
      End Using
    End Try
    Dim objTypes As Object = objEngine.GetType().GetProperty("ScorecardTypes", mc_nFlags).GetValue(objEngine, Nothing)
    Assert.IsNotNull(objTypes.Item("ClubCard"))
    Assert.IsTrue(File.Exists(Path.Combine(szTo, "scorecard_ClubCard.xml")))
  End Sub

  ''' <summary>
  ''' Answers the modal dialogs the code shows, as a user would, from a timer that ticks in their modal
  ''' loops: a dialog named in the answers gets its answer; any other is cancelled and noted in alOther.
  ''' </summary>
  Private Shared Function AnswerDialogs(ByVal objAnswers As Dictionary(Of String, Action(Of Form)), ByVal alOther As ArrayList) As Timer
    Dim tmr As New Timer()
    tmr.Interval = 100
    AddHandler tmr.Tick, Sub()
                           For Each frm As Form In Application.OpenForms
                             If frm.Visible AndAlso frm.Modal AndAlso frm.DialogResult = DialogResult.None Then
                               If objAnswers.ContainsKey(frm.GetType().Name) Then
                                 objAnswers(frm.GetType().Name)(frm)
                               Else
                                 alOther.Add(frm.GetType().Name & ": " & frm.Text)
                                 frm.DialogResult = DialogResult.Cancel
                               End If
                               Exit For
                             End If
                           Next
                         End Sub
    tmr.Start()
    Return tmr
  End Function

  ''' <summary>
  ''' Post Scores to GARMEREX Enterprise Server: the round's score reaches the stand-in's record of posted
  ''' scores and the player's round is marked posted.
  ''' </summary>
  <Test, Timeout(60000)>
  Public Sub PostedScoreReachesTheServerAndIsMarkedPosted()
    Dim objTee As CCourseTee = TPP().CourseClubs().Add("Riverside").Courses().Add("Riverside").Tees().Add("Blue", TPPGender.Male, 71.2D, 126)
    For nHole As Short = 1 To 18
      objTee.Holes().Add(nHole, 380, nHole, 4, nHole)
    Next
    Dim objTournament As CTournament = TPP().Tournaments().Add("Posting Cup", TPPGender.Male)
    Dim objRound As CTournamentRound = objTournament.Rounds().Add(1, GARMEREX.TPP.BusinessLayer.TPPRoundTypes.Stroke, TPPRoundLengths.Holes18, objTee, CType(Nothing, CCourseTee), #9/5/2026#)
    Dim objTPlayer As CTournamentPlayer = objTournament.Players().Add(TPP().Players().Add(Nothing, "Alan", Nothing, "Baker", Nothing, TPPGender.Male, True, GARMEREXNumber:=1000001), EntryNumber:=1)
    Dim objPlugIn As New GARMEREX.TPP.PlugIns.PostScores.TPPPostScoresCALSAVIA()
    Dim alOther As New ArrayList
    Dim objAnswers As New Dictionary(Of String, Action(Of Form))
    With objTPlayer.PlayerRounds(objRound)
      .GrossScore = 84
      .Update()
    End With
    objAnswers("frmErrors") = Sub(frm As Form) frm.DialogResult = DialogResult.OK
    GetType(GARMEREX.TPP.PlugIns.PostScores.TPPPostScoresCALSAVIA).GetField("m_objHost", mc_nFlags).SetValue(objPlugIn, New PlugInsMenuTests.CTestHost() With {.Engine = TPP(), .Tournament = objTournament})

    Using frm As New GARMEREX.TPP.PlugIns.PostScores.frmScoringPost(objPlugIn, GARMEREX.TPP.PlugIns.PostScores.frmScoringPost.PostingMode.ES), tmr As Timer = AnswerDialogs(objAnswers, alOther)
      CType(frm.Controls.Find("rssRound", True)(0), GARMEREX.TPP.UI.ReportSelectionRound).SetSelectedRounds(New Integer() {objRound.TournamentRoundID})
      Assert.IsTrue(CBool(frm.GetType().GetMethod("PostScores", mc_nFlags).Invoke(frm, Nothing)))
    End Using

    Assert.IsEmpty(alOther)
    StringAssert.Contains("1000001,20260905,84,", File.ReadAllText(Path.Combine(m_szData, "posted.csv")))
    Using objRead As New CTPPEngine(False)
      Dim objReadTournament As CTournament = objRead.Tournaments().Find(objTournament.TournamentID)
      Assert.IsTrue(objReadTournament.Players()(0).PlayerRounds(objReadTournament.Rounds()(0)).PostedToCALSAVIA)
    End Using
  End Sub

  ''' <summary>
  ''' Tournament > Export Tournament > To GARMEREX Server: the export, confirmed, arrives in the upload folder of
  ''' the FTP server the settings name (Debian's pyftpdlib, started here on port 8482).
  ''' </summary>
  <Test, Timeout(60000)>
  Public Sub ExportedTournamentArrivesOnTheUploadServer()
    Dim szFtp As String = Path.Combine(m_szData, "ftp")
    Dim alOther As New ArrayList
    Dim objAnswers As New Dictionary(Of String, Action(Of Form))
    Directory.CreateDirectory(Path.Combine(szFtp, "TPP2004"))
    Dim objStart As New ProcessStartInfo("/usr/bin/python3", String.Format("-m pyftpdlib -i 127.0.0.1 -p 8482 -w -d ""{0}"" -u tpp -P tpp", szFtp))
    objStart.UseShellExecute = False
    objStart.RedirectStandardError = True
    Dim objFtp As Process = Process.Start(objStart)
    objAnswers("MessageBoxForm") = Sub(frm As Form) frm.DialogResult = DialogResult.OK
    Try
      For nTry As Integer = 1 To 50
        Try
          Using objProbe As New TcpClient("127.0.0.1", 8482)
            Exit For
          End Using
        Catch ex As SocketException
          Threading.Thread.Sleep(100)
        End Try
      Next
      SetGlobal("g_objTPP", TPP())
      SetGlobal("g_objTournament", TPP().Tournaments().Add("Export Cup", TPPGender.Male))
      SetGlobal("g_objHelp", New GARMEREX.TPP.UI.CContextSensitiveHelp())
      Using frmMainWindow As New GARMEREX.TPP.UI.frmMain(), tmr As Timer = AnswerDialogs(objAnswers, alOther)
        SetGlobal("g_frmMain", frmMainWindow)
        GARMEREX.TPP.UI.CTournamentImportExport.TournamentExport(GARMEREX.TPP.UI.CTournamentImportExport.ExportMode.ToGARMEREX)
      End Using
    Finally
      For Each szGlobal As String In New String() {"g_frmMain", "g_objTournament", "g_objTPP"}
        SetGlobal(szGlobal, Nothing)
      Next
      If Not objFtp.HasExited Then objFtp.Kill()
    End Try

    Assert.IsEmpty(alOther)
    Assert.AreEqual(1, Directory.GetFiles(Path.Combine(szFtp, "TPP2004")).Length)
  End Sub

  ''' <summary>
  ''' Import Players from eClubhouse Event: the logon, the event list and the event's players come from the
  ''' stand-in's eClubhouse data; the players that its golfer file knows join the tournament.
  ''' </summary>
  <Test, Timeout(60000)>
  Public Sub EClubhouseEventPlayersJoinTheTournament()
    Dim objTournament As CTournament = TPP().Tournaments().Add("Eclubhouse Cup", TPPGender.Male)
    Dim objPlugIn As New GARMEREX.TPP.Plugins.eClubhouse.TPPeClubhouse()
    Dim alOther As New ArrayList
    Dim objAnswers As New Dictionary(Of String, Action(Of Form))
    Directory.CreateDirectory(Path.Combine(m_szData, "eclubhouse"))
    File.WriteAllText(Path.Combine(m_szData, "eclubhouse/users.csv"), "Username,Password" & vbLf & "riverside,demo" & vbLf)
    File.WriteAllText(Path.Combine(m_szData, "eclubhouse/events.csv"), "ID,Name" & vbLf & "1,Club Championship" & vbLf & "2,Member-Guest" & vbLf)
    File.WriteAllText(Path.Combine(m_szData, "eclubhouse/entries.csv"), "EventID,GARMEREXNumber,Team" & vbLf & "1,1000001," & vbLf & "2,1000001," & vbLf & "2,1000005," & vbLf & "2,1234567," & vbLf)
    objAnswers("frmLogon") = Sub(frm As Form)
                               frm.Controls.Find("txtUsername", True)(0).Text = "riverside"
                               frm.Controls.Find("txtPassword", True)(0).Text = "demo"
                               frm.DialogResult = DialogResult.OK
                             End Sub
    objAnswers("frmTournaments") = Sub(frm As Form)
                                     Dim lst As Object = frm.Controls.Find("lstTournaments", True)(0)
                                     lst.Value = "2"
                                     frm.DialogResult = DialogResult.OK
                                   End Sub
    objAnswers("frmPrompt") = Sub(frm As Form) frm.DialogResult = DialogResult.OK
    GetType(GARMEREX.TPP.Plugins.eClubhouse.TPPeClubhouse).GetField("m_objHost", mc_nFlags).SetValue(objPlugIn, New PlugInsMenuTests.CTestHost() With {.Engine = TPP(), .Tournament = objTournament})

    Using frm As New GARMEREX.TPP.Plugins.eClubhouse.frmImport(objPlugIn), tmr As Timer = AnswerDialogs(objAnswers, alOther)
      CType(frm.Controls.Find("chkUseTeams", True)(0), CheckBox).Checked = False
      Assert.IsTrue(CBool(frm.GetType().GetMethod("Import", mc_nFlags).Invoke(frm, Nothing)))
    End Using

    Assert.IsEmpty(alOther)
    Assert.AreEqual(2, objTournament.Players().Count)
    Assert.IsNotNull(TPP().Players().Find(1000005, TPPPlayerFindMethod.GARMEREXNumber))
  End Sub

  ''' <summary>
  ''' Roster > Add/Remove Players from Club List (ESInterface): every member of the stand-in's club moved from
  ''' Available to Selected and saved into a new tournament, whose ID it gives.
  ''' </summary>
  Private Function JoinFromClubList(ByVal szTournament As String) As Integer
    Dim objTournament As CTournament = TPP().Tournaments().Add(szTournament, TPPGender.Male)
    Dim objPlugIn As New TPPInterfaceES()
    Dim objHost As New PlugInsMenuTests.CTestHost() With {.Engine = TPP(), .Tournament = objTournament}
    GetType(TPPInterfaceES).GetField("m_objHost", mc_nFlags).SetValue(objPlugIn, objHost)
    GetType(TPPInterfaceES).GetField("ClubData", mc_nFlags).SetValue(objPlugIn, CClubDataViaWeb.LoadFromWeb(objHost, AddressOf Progress))

    Using frm As New frmTPlayerFromEOWeb(objPlugIn)
      GetType(frmTPlayerFromEOWeb).GetField("m_bNoSave", mc_nFlags).SetValue(frm, True)
      CType(frm.Controls.Find("gsPlayer", True)(0), GARMEREXSelection).MoveToSelected(True)
      Assert.IsTrue(CBool(GetType(frmTPlayerFromEOWeb).GetMethod("Save", mc_nFlags).Invoke(frm, Nothing)))
    End Using
    Return objTournament.TournamentID
  End Function

  <Test>
  Public Sub ClubListMemberJoinsWithTheProSettingOfHisMasterRecord()
    Dim nTournamentID As Integer = JoinFromClubList("Club List Cup")

    Using objRead As New CTPPEngine(False)
      Dim objPlayers As CTournamentPlayers = objRead.Tournaments().Find(nTournamentID).Players()
      Assert.AreEqual(1, objPlayers.Count)
      For Each objPlayer As CTournamentPlayer In objPlayers
        Assert.AreEqual(TPPPro.Amateur, objPlayer.Player.Pro)
        Assert.AreEqual(TPPPro.Amateur, objPlayer.Pro)
      Next
    End Using
  End Sub

  <Test>
  Public Sub ClubListMemberWhoseMasterRecordHasNoAddressJoinsAndGetsOne()
    Dim objMaster As CPlayer = TPP().Players().Find(1000001, TPPPlayerFindMethod.GARMEREXNumber)
    If objMaster Is Nothing Then objMaster = TPP().Players().Add(Nothing, "Alan", Nothing, "Baker", Nothing, TPPGender.Male, True, GARMEREXNumber:=1000001)
    objMaster.Address = Nothing
    objMaster.Update()

    Dim nTournamentID As Integer = JoinFromClubList("Club List Open")

    Using objRead As New CTPPEngine(False)
      Assert.AreEqual(1, objRead.Tournaments().Find(nTournamentID).Players().Count)
      Assert.IsNotNull(objRead.Players().Find(objMaster.PlayerID, TPPPlayerFindMethod.ID).Address)
    End Using
  End Sub

  Private Sub Progress(ByVal szText As String, ByVal nPct As Integer)
  End Sub

End Class
