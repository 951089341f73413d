Imports System.Reflection
Imports System.Windows.Forms
Imports NUnit.Framework
Imports C1.Win.C1FlexGrid
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.UI

''' <summary>
''' Rules of the main program's own modules (GARMEREX.TPP.UI.exe) that need no database:
''' wave groups, times and tees, shotgun waves, group caches and unique names, group statistics,
''' players and handicaps, the update date, form preference order, method lists, menus, progress.
''' The program's modules are Friend, so their functions are called through reflection.
''' </summary>
<TestFixture>
Public Class MainProgramTests

  Private Shared ReadOnly s_asmUI As Assembly = GetType(ctlWave).Assembly
  Private Const mc_nFlags As BindingFlags = BindingFlags.Static Or BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

  ''' <summary>A module's function or sub; with no argument types the name alone picks it.</summary>
  Private Shared Function ModuleMethod(ByVal szModule As String, ByVal szName As String, ByVal ParamArray tpArgs() As Type) As MethodInfo
    Dim tp As Type = s_asmUI.GetType("GARMEREX.TPP.UI." & szModule, True)
    If tpArgs.Length = 0 Then Return tp.GetMethod(szName, mc_nFlags)
    Return tp.GetMethod(szName, mc_nFlags, Nothing, tpArgs, Nothing)
  End Function

#Region " Waves: groups, times and tees (ctlWave) "

  Private Const mc_nColMethod As Integer = 9
  Private Const mc_nColInterval1 As Integer = 11
  Private Const mc_nColStarterTime As Integer = 15
  Private Const mc_nColStartTee As Integer = 7

  ''' <summary>
  ''' Edits one cell of the wave grid as a user does: editor opened, text typed, edit finished
  ''' (ValidateEdit, the value stored, AfterEdit). Returns False when the edit was refused.
  ''' </summary>
  Private Shared Function EditWave(ByVal ctl As ctlWave, ByVal nWave As Integer, ByVal nCol As Integer, ByVal szText As String) As Boolean
    Dim grd As C1FlexGrid = CType(Member(ctl, "grdWave"), C1FlexGrid)
    Assert.IsTrue(grd.StartEditing(nWave, nCol))
    If TypeOf grd.Editor Is ComboBox Then
      CType(grd.Editor, ComboBox).SelectedItem = szText
    Else
      grd.Editor.Text = szText
    End If
    Dim bDone As Boolean = grd.FinishEditing(False)
    If Not bDone Then grd.FinishEditing(True)
    Return bDone
  End Function

  <Test>
  Public Sub GroupsAreSharedOverWavesWithTheRemainderToTheFirstWaves()
    Dim ctl As New ctlWave()
    ctl.SetupWaves(3, 17)
    Assert.AreEqual(New Integer() {6, 6, 5, 0}, New Integer() {ctl.GroupCount(1), ctl.GroupCount(2), ctl.GroupCount(3), ctl.GroupCount(4)})
  End Sub

  <Test>
  Public Sub OneWaveAlwaysOwnsEveryGroup()
    Dim ctl As New ctlWave()
    ctl.SetupWaves(1, 17)
    ctl.LoadWave(1, 5, 10, 10, TPPPairingWaveTee.Tee1, TPPPairingWaveMethod.Alternate, 0, #8:00:00 AM#, False)
    Assert.AreEqual(17, ctl.GroupCount(1))
  End Sub

  <Test>
  Public Sub AnAddedWaveStartsAsACopyOfThePreviousWave()
    Dim ctl As New ctlWave()
    ctl.SetupWaves(1, 8)
    ctl.LoadWave(1, 8, 9, 12, TPPPairingWaveTee.Tee10_1, TPPPairingWaveMethod.High, 2, #7:30:00 AM#, True)
    ctl.Waves = 2
    Assert.AreEqual(9, ctl(2))
    Assert.AreEqual(12, ctl.Interval2(2))
    Assert.AreEqual(2, ctl.StarterTime(2))
    Assert.AreEqual(TPPPairingWaveTee.Tee10_1, ctl.StartTee(2))
    Assert.AreEqual(TPPPairingWaveMethod.High, ctl.Method(2))
    Assert.AreEqual(#7:30:00 AM#.TimeOfDay, ctl.StartTime(2).TimeOfDay)
    Assert.IsTrue(ctl.Reverse(2))
    Assert.AreEqual(4, ctl.GroupCount(2))
  End Sub

  <Test>
  Public Sub ALoadedMethodIsKeptOnlyForSplitTees()
    Dim ctl As New ctlWave()
    ctl.SetupWaves(2, 8)
    ctl.LoadWave(1, 4, 10, 10, TPPPairingWaveTee.Tee10, TPPPairingWaveMethod.High, 0, #8:00:00 AM#, False)
    ctl.LoadWave(2, 4, 10, 10, TPPPairingWaveTee.Tee1_10, TPPPairingWaveMethod.Low, 0, #8:00:00 AM#, False)
    Assert.AreEqual(TPPPairingWaveMethod.Alternate, ctl.Method(1))
    Assert.AreEqual(TPPPairingWaveMethod.Low, ctl.Method(2))
  End Sub

  <Test>
  Public Sub AnEditedIntervalCarriesDownToTheNextWaveEditedByHand()
    Dim ctl As New ctlWave()
    ctl.SetupWaves(5, 10)
    Assert.IsTrue(EditWave(ctl, 4, mc_nColInterval1, "7"))
    Assert.IsTrue(EditWave(ctl, 2, mc_nColInterval1, "8"))
    Assert.AreEqual(New Integer() {10, 8, 8, 7, 7}, New Integer() {ctl(1), ctl(2), ctl(3), ctl(4), ctl(5)})
  End Sub

  <Test>
  Public Sub ASplitTeeGetsAlternateAndOtherTeesLoseTheirMethod()
    Dim ctl As New ctlWave()
    Dim grd As C1FlexGrid = CType(Member(ctl, "grdWave"), C1FlexGrid)
    ctl.SetupWaves(3, 9)
    Assert.IsTrue(EditWave(ctl, 1, mc_nColStartTee, "1st/10th"))
    Assert.AreEqual(TPPPairingWaveTee.Tee1_10, ctl.StartTee(3))
    Assert.AreEqual("Alternate", grd(3, mc_nColMethod))
    Assert.IsTrue(EditWave(ctl, 2, mc_nColStartTee, "Shotgun"))
    Assert.AreEqual("Alternate", grd(1, mc_nColMethod))
    Assert.AreEqual("<None>", grd(3, mc_nColMethod))
  End Sub

  <Test>
  Public Sub IntervalsMustBePositiveWhileStartersTimeMayBeZero()
    Dim ctl As New ctlWave()
    ctl.SetupWaves(2, 8)
    Assert.IsFalse(EditWave(ctl, 1, mc_nColInterval1, "0"))
    Assert.AreEqual(10, ctl(1))
    Assert.IsTrue(EditWave(ctl, 1, mc_nColStarterTime, "0"))
    Assert.IsFalse(EditWave(ctl, 1, mc_nColStarterTime, "-1"))
  End Sub

  <Test>
  Public Sub AnIntervalBeyondWholeNumbersIsRefused()
    Dim ctl As New ctlWave()
    ctl.SetupWaves(2, 8)
    Assert.IsFalse(EditWave(ctl, 1, mc_nColInterval1, "99999999999"))
    Assert.AreEqual(10, ctl(1))
  End Sub

#End Region

#Region " Shotgun waves (CPairingWavesInfo, modPairingFunctions) "

  <Test>
  Public Sub OnlyShotgunWavesGetShotgunSettings()
    Dim ctl As New ctlWave()
    ctl.SetupWaves(2, 10)
    ctl.LoadWave(2, 5, 10, 10, TPPPairingWaveTee.Shotgun, TPPPairingWaveMethod.Alternate, 0, #8:00:00 AM#, False)
    Dim objInfo As CPairingWavesInfo = ctl.CreatePairingWavesInfo(Nothing)
    Assert.AreEqual(1, objInfo.Count)
    Assert.IsNull(objInfo.Find(1))
    Assert.AreEqual(5, objInfo.Find(2).GroupCount)
  End Sub

  <Test>
  Public Sub ShotgunSetupWithoutShotgunWavesAsksNothing()
    Dim objArgs() As Object = {Nothing, Nothing, New CPairingWavesInfo()}
    Assert.IsTrue(CBool(ModuleMethod("modPairingFunctions", "PairingWaveShotgunSetup").Invoke(Nothing, objArgs)))
  End Sub

#End Region

#Region " Group caches and unique names (GroupCache, modGroupFunctions, modFlightFunctions) "

  <Test>
  Public Sub AUniqueFlightNameSkipsNamesInUse()
    Dim objCache As New CGroupCache()
    objCache.Add(New CGroupCacheItem("Flight 3"))
    objCache.Add(New CGroupCacheItem("Flight 4"))
    Dim mi As MethodInfo = ModuleMethod("modFlightFunctions", "GenerateUniqueFlightName")
    Assert.AreEqual("Flight 5", mi.Invoke(Nothing, New Object() {3, objCache}))
    Assert.AreEqual("Flight 2", mi.Invoke(Nothing, New Object() {2, objCache}))
  End Sub

  <Test>
  Public Sub AGroupIsFoundByExactTimeAndTeeWithABlankSubTeeAsNone()
    Dim objCache As New CGroupCache()
    objCache.Add(New CGroupCacheItem(#1/5/2024 8:00:00 AM#, 1, Nothing))
    Assert.IsTrue(objCache.Contains(#1/5/2024 8:00:00 AM#, 1, ""))
    Assert.IsFalse(objCache.Contains(#1/5/2024 8:10:00 AM#, 1, ""))
    Assert.IsFalse(objCache.Contains(#1/5/2024 8:00:00 AM#, 10, Nothing))
  End Sub

  <Test>
  Public Sub PairingGroupsSortByTimeThenTeeOrByTeeThenTime()
    Dim objCache As New CGroupCache()
    Dim objLate As New CGroupCacheItem(#8:10:00 AM#, 1, Nothing)
    Dim objTen As New CGroupCacheItem(#8:00:00 AM#, 10, Nothing)
    Dim objSubTee As New CGroupCacheItem(#8:00:00 AM#, 1, "B")
    Dim objFirst As New CGroupCacheItem(#8:00:00 AM#, 1, Nothing)
    For Each objItem As CGroupCacheItem In New CGroupCacheItem() {objLate, objTen, objSubTee, objFirst}
      objCache.Add(objItem)
    Next
    Dim ayItems As New ArrayList(New Object() {objLate, objTen, objSubTee, objFirst})
    ayItems.Sort(New CGroupCachePairingsSort(True, objCache))
    Assert.AreEqual(New Object() {objFirst, objSubTee, objTen, objLate}, ayItems.ToArray())
    ayItems.Sort(New CGroupCachePairingsSort(False, objCache))
    Assert.AreEqual(New Object() {objFirst, objLate, objSubTee, objTen}, ayItems.ToArray())
  End Sub

  <Test>
  Public Sub EmptySlotsLeaveAGroupAndAPositionEmpty()
    Dim objCache As New CGroupCache()
    Dim objItem As New CGroupCacheItem("Team 1")
    objItem.Members.Add()
    objItem.Members.Add()
    objCache.Add(objItem)
    Assert.IsTrue(objItem.IsEmpty())
    Assert.AreEqual(-1, objItem.Members.ID(1))
    Assert.AreEqual(0, objItem.Members.IndexOf(-1))
    Assert.IsTrue(objCache.PositionEmpty(2))
  End Sub

#End Region

#Region " Group statistics (CGroupStatistics) "

  <Test>
  Public Sub ScoringTableIsChosenByScoreTypeSideAndGrossOrNet()
    Dim ds As New DataSet()
    For Each szName As String In "PlayerGross PlayerNet TeamGross TeamNet PlayerGrossStableford PlayerNetStableford TeamGrossStableford TeamNetStableford".Split(" "c)
      ds.Tables.Add(szName)
    Next
    Assert.AreEqual("TeamGross", CGroupStatistics.ScoringTable(ds, True, True, GARMEREX.TPP.Infrastructure.TPPScoreType.GrossNet).TableName)
    Assert.AreEqual("PlayerNet", CGroupStatistics.ScoringTable(ds, False, False, GARMEREX.TPP.Infrastructure.TPPScoreType.GrossNet).TableName)
    Assert.AreEqual("PlayerNetStableford", CGroupStatistics.ScoringTable(ds, False, False, GARMEREX.TPP.Infrastructure.TPPScoreType.Stbl_HndOff_IndHole).TableName)
  End Sub

  <Test>
  Public Sub EveryListedFlightMethodHasAGroupingTypeOfTheSameName()
    ' The methods that PopulateFlightMethodCombo offers for players and for teams.
    For Each szMethod As String In "Random EntryNumber HandicapIndex CourseHandicap Gross Net LowIndex HighIndex SortSequence1 SortSequence2 SortSequence3 SortSequence4 SortSequenceAlpha1 SortSequenceAlpha2 Age".Split(" "c)
      Dim nMethod As TPPFlightMethod = CType([Enum].Parse(GetType(TPPFlightMethod), szMethod), TPPFlightMethod)
      Dim nType As TPPGroupingTypes = CGroupStatistics.ToGroupingType(nMethod)
      Assert.AreEqual(nMethod.ToString(), nType.ToString())
      Assert.AreEqual(nMethod, CGroupStatistics.FromGroupingTypeToFlight(nType))
    Next
    Assert.AreEqual(TPPTeamMethod.State, CGroupStatistics.FromGroupingTypeToTeam(TPPGroupingTypes.State))
    Assert.AreEqual(TPPPairingMethod.Zone, CGroupStatistics.FromGroupingTypeToPairing(TPPGroupingTypes.Zone))
  End Sub

  <Test>
  Public Sub AGroupingTypeComparesItsOwnSlotOfADisplayItem()
    Dim objA As New CGroupStatistics.StatisticsDisplayItem(1, 9D, "Oak Hill", 2, 0, Nothing)
    Dim objB As New CGroupStatistics.StatisticsDisplayItem(2, 1D, "OAK HILL", 5, 0, Nothing)
    Assert.Less(objA.CompareTo(objB, TPPGroupingTypes.SortSequence1), 0)
    Assert.Greater(objA.CompareTo(objB, TPPGroupingTypes.HandicapIndex), 0)
    Assert.AreEqual(0, objA.CompareTo(objB, TPPGroupingTypes.Club))
  End Sub

  <Test>
  Public Sub StatisticTiesFallBackToTheNames()
    Dim objStats As New CGroupStatistics()
    GetType(CGroupStatistics).GetField("m_nStat", mc_nFlags).SetValue(objStats, TPPGroupingTypes.HandicapIndex)
    objStats.StatisticsHashTable.Add(1, New CGroupStatistics.StatisticsDisplayItem(1, 5.2D, "5.2", 0, 0, Nothing))
    objStats.StatisticsHashTable.Add(2, New CGroupStatistics.StatisticsDisplayItem(2, 5.2D, "5.2", 0, 0, Nothing))
    objStats.StatisticsHashTable.Add(3, New CGroupStatistics.StatisticsDisplayItem(3, 3D, "3.0", 0, 0, Nothing))
    Assert.Less(objStats.Compare(3, 1, "Young", "Adams"), 0)
    Assert.Less(objStats.Compare(1, 2, "Adams", "Baker"), 0)
    Assert.AreEqual("5.2", objStats.GetStatisticsDisplay(1))
  End Sub

#End Region

#Region " Players, handicaps and the update date (modTPPFunctions, modMasterPlayer, modGenericFunctions) "

  <Test>
  Public Sub GenderCodesReadInAnyCaseAndWriteAsOneLetter()
    Dim tpGender As Type = GetType(GARMEREX.TPP.Infrastructure.TPPGender)
    Dim miToCode As MethodInfo = ModuleMethod("modTPPFunctions", "ConvertGender", tpGender)
    Dim miFromCode As MethodInfo = ModuleMethod("modTPPFunctions", "ConvertGender", GetType(String))
    Assert.AreEqual("F", miToCode.Invoke(Nothing, New Object() {GARMEREX.TPP.Infrastructure.TPPGender.Female}))
    Assert.AreEqual("X", miToCode.Invoke(Nothing, New Object() {GARMEREX.TPP.Infrastructure.TPPGender.Mixed}))
    Assert.AreEqual(GARMEREX.TPP.Infrastructure.TPPGender.Male, miFromCode.Invoke(Nothing, New Object() {"m"}))
    Assert.AreEqual(GARMEREX.TPP.Infrastructure.TPPGender.Female, miFromCode.Invoke(Nothing, New Object() {"F"}))
  End Sub

  <Test>
  Public Sub APlayerWithoutABirthDateHasAgeZero()
    Dim nToday As Object = [Enum].Parse(s_asmUI.GetType("GARMEREX.TPP.UI.modTPPFunctions+CalculateAge", True), "Today")
    Assert.AreEqual(0, ModuleMethod("modTPPFunctions", "CalculatePlayerAge").Invoke(Nothing, New Object() {#12/30/1899#, nToday, #12/31/1899#}))
  End Sub

  <Test>
  Public Sub DeletedPlayersShowOnlyUnderTheDeletedFilter()
    Dim mi As MethodInfo = ModuleMethod("modMasterPlayer", "PlayerFilterIsOK")
    Dim tpFilter As Type = s_asmUI.GetType("GARMEREX.TPP.UI.modMasterPlayer+TPPPlayerFilter", True)
    Dim nFemale As Object = GARMEREX.TPP.Infrastructure.TPPGender.Female
    Assert.IsTrue(CBool(mi.Invoke(Nothing, New Object() {False, nFemale, False, [Enum].Parse(tpFilter, "GuestsFemale")})))
    Assert.IsFalse(CBool(mi.Invoke(Nothing, New Object() {True, nFemale, False, [Enum].Parse(tpFilter, "GuestsFemale")})))
    Assert.IsFalse(CBool(mi.Invoke(Nothing, New Object() {True, nFemale, True, [Enum].Parse(tpFilter, "All")})))
    Assert.IsTrue(CBool(mi.Invoke(Nothing, New Object() {False, nFemale, True, [Enum].Parse(tpFilter, "Deleted")})))
    Assert.IsFalse(CBool(mi.Invoke(Nothing, New Object() {True, nFemale, False, [Enum].Parse(tpFilter, "Deleted")})))
  End Sub

  <Test>
  Public Sub ACourseHandicapShowsWholeOrWithOneDecimal()
    Dim mi As MethodInfo = ModuleMethod("modGenericFunctions", "CourseHandicapFormat")
    Assert.AreEqual("12", mi.Invoke(Nothing, New Object() {12D}))
    Assert.AreEqual("12.5", mi.Invoke(Nothing, New Object() {12.5D}))
  End Sub

  <Test>
  Public Sub TheLastUpdateDateIsKeptInItsIniFile()
    Dim szFile As String = IO.Path.Combine(IO.Path.GetTempPath(), "MainProgramTests_" & Guid.NewGuid().ToString("N") & ".ini")
    Dim miRead As MethodInfo = ModuleMethod("modTPPFunctions", "ReadPreferenceDate")
    Dim miWrite As MethodInfo = ModuleMethod("modTPPFunctions", "WritePreferenceDate")
    Try
      Assert.AreEqual(#12/30/1899#, miRead.Invoke(Nothing, New Object() {szFile, "LastUpdated"}))
      Dim dtUpdate As New Date(2024, 3, 9, 14, 5, 7, 250)
      miWrite.Invoke(Nothing, New Object() {szFile, "LastUpdated", dtUpdate})
      Assert.AreEqual(dtUpdate, miRead.Invoke(Nothing, New Object() {szFile, "LastUpdated"}))
      Assert.AreEqual(#12/30/1899#, miRead.Invoke(Nothing, New Object() {szFile, "LastHelp"}))
    Finally
      IO.File.Delete(szFile)
    End Try
  End Sub

#End Region

#Region " Form preferences and method lists (modGlobalPreferences, modGroupFunctions, modPairingFunctions) "

  Private Class TestUserControl
    Inherits UserControl
  End Class

  <Test>
  Public Sub FormControlsAreListedByTabOrderWithoutUserControlInsides()
    Using frm As New Form()
      Dim pnl As New Panel() With {.Name = "pnlOptions", .TabIndex = 0}
      pnl.Controls.Add(New TextBox() With {.Name = "txtName", .TabIndex = 1})
      pnl.Controls.Add(New Label() With {.TabIndex = 0})
      Dim uc As New TestUserControl() With {.Name = "ucRound", .TabIndex = 2}
      uc.Controls.Add(New CheckBox() With {.Name = "chkInner"})
      frm.Controls.Add(New CheckBox() With {.Name = "chkAll", .TabIndex = 1})
      frm.Controls.Add(uc)
      frm.Controls.Add(pnl)
      Dim objNames As New List(Of String)
      For Each ctl As Control In CType(ModuleMethod("modGlobalPreferences", "FormControlList").Invoke(Nothing, New Object() {frm}), IEnumerable)
        objNames.Add(ctl.Name)
      Next
      Assert.AreEqual(New String() {"pnlOptions", "txtName", "chkAll", "ucRound"}, objNames.ToArray())
    End Using
  End Sub

  <Test>
  Public Sub TheTieBreakListLeavesOutC1AndTotal18()
    Using cbo As New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
      ModuleMethod("modGroupFunctions", "PopulateTieBreakMethod").Invoke(Nothing, New Object() {cbo})
      Assert.AreEqual([Enum].GetNames(GetType(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod)).Length - 2, cbo.Items.Count)
      Assert.AreEqual(-1, cbo.IndexOfItem("c1"))
      Assert.AreEqual(-1, cbo.IndexOfItem("total18"))
      Assert.AreEqual(0, cbo.SelectedIndex)
    End Using
  End Sub

  <Test>
  Public Sub TheMatchPairingMethodListKeepsTheChosenMethod()
    Dim mi As MethodInfo = ModuleMethod("modPairingFunctions", "PopulatePairingMethodCombo", _
        GetType(GARMEREX.Infrastructure.Controls.GARMEREXComboBox), GetType(Boolean), GetType(Boolean), GetType(Boolean))
    Using cbo As New GARMEREX.Infrastructure.Controls.GARMEREXComboBox()
      mi.Invoke(Nothing, New Object() {cbo, False, False, False})
      Assert.AreEqual(TPPGroupingTypes.MatchSeed.ToString(), cbo.Value)
      cbo.Value = TPPGroupingTypes.QualifyingScore.ToString()
      mi.Invoke(Nothing, New Object() {cbo, False, False, False})
      Assert.AreEqual(TPPGroupingTypes.QualifyingScore.ToString(), cbo.Value)
      Assert.AreEqual(2, cbo.Items.Count)
    End Using
  End Sub

#End Region

#Region " Engine progress and menus (CTPPEngineProgress, frmMain) "

  Private Shared Function NewMainForm() As frmMain
    SetGlobal("g_objHelp", New CContextSensitiveHelp())
    Return New frmMain()
  End Function

  <Test>
  Public Sub AMenuStaysDisabledUntilEveryFormThatDisabledItLetsGo()
    Using frm As frmMain = NewMainForm()
      Dim mi As MethodInfo = GetType(frmMain).GetMethod("SetupPlayerTeamFlightMenu", mc_nFlags)
      Dim mnuPlayer As MenuItem = CType(Member(frm, "mnuPlayer"), MenuItem)
      mi.Invoke(frm, New Object() {False, True, True, True})
      mi.Invoke(frm, New Object() {False, True, True, True})
      mi.Invoke(frm, New Object() {True, True, True, True})
      Assert.IsFalse(mnuPlayer.Enabled)
      mi.Invoke(frm, New Object() {True, True, True, True})
      Assert.IsTrue(mnuPlayer.Enabled)
    End Using
  End Sub

  <Test>
  Public Sub EngineProgressFillsItsOwnSliceOfTheBar()
    Dim objEngine As New CTPPEngine(False)
    SetGlobal("g_objTPP", objEngine)
    Using frm As frmMain = NewMainForm()
      SetGlobal("g_frmMain", frm)
      Dim objBar As Object = Member(frm, "sbpnlProgressBar")
      Dim miRaise As MethodInfo = GetType(CTPPEngine).GetMethod("ProgressEventRaise", mc_nFlags, Nothing, New Type() {GetType(String), GetType(Integer)}, Nothing)
      Using objProgress As New CTPPEngineProgress(20, 60)
        miRaise.Invoke(objEngine, New Object() {"Flights", 50})
        Assert.AreEqual(40, Member(objBar, "Value"))
        miRaise.Invoke(objEngine, New Object() {"Flights", 100})
        Assert.AreEqual(60, Member(objBar, "Value"))
      End Using
      Assert.AreEqual(0, Member(objBar, "Value"))
      SetGlobal("g_frmMain", Nothing)
    End Using
  End Sub

  ''' <summary>
  ''' Tournament > Exit answered Yes where the machine-wide settings key cannot be written (as for a user without
  ''' administrator rights; here the program's key is taken by a file): the main window still closes.
  ''' </summary>
  <Test, Timeout(30000)>
  Public Sub ExitAnsweredYesClosesWhereTheWindowSettingsCannotBeSaved()
    Dim alShown As New ArrayList
    Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\ELDETIA\Tournament Pairing Program").Close()
    Dim szBlock As String = System.IO.Path.Combine(Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH"), "LocalMachine/software/eldetia/tournament pairing program/" & _
                                                   System.IO.Path.GetFileName(GetType(frmMain).Assembly.Location).ToLowerInvariant())
    Assume.That(Not System.IO.Directory.Exists(szBlock))
    System.IO.File.WriteAllText(szBlock, "")
    Try
      Using frm As frmMain = NewMainForm(), tmr As Timer = TournamentCourseTests.AnswerMessageBoxes(DialogResult.Yes, alShown)
        Assert.AreNotEqual(IntPtr.Zero, frm.Handle)
        CallPrivate(frm, "mnuFileExit_Click", frm, EventArgs.Empty)
        Assert.AreEqual(1, alShown.Count)
        Assert.IsTrue(frm.IsDisposed)
      End Using
    Finally
      System.IO.File.Delete(szBlock)
    End Try
  End Sub

#End Region

End Class
