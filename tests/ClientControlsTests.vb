Imports NUnit.Framework
Imports C1.Win.C1FlexGrid
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.UI
Imports GARMEREX.TPP.Scoring.OptionForms

''' <summary>
''' Rules of the client controls of GARMEREX.TPP.UI.Controls and the scoring option form of
''' GARMEREX.TPP.Scoring.OptionForms that need no database: the round list, the round combo boxes,
''' the per-round team scoring grid, the address block and the tie-break choices.
''' </summary>
<TestFixture>
Public Class ClientControlsTests

  Private Function RoundList(ByVal ParamArray szKeys() As String) As ReportSelectionRound
    Dim rss As New ReportSelectionRound()
    Dim lst As GARMEREXListbox = CType(rss.Controls("lstRound"), GARMEREXListbox)
    For Each szKey As String In szKeys
      lst.AddItem("Round " & szKey, szKey)
    Next
    Return rss
  End Function

  <Test>
  Public Sub RoundListReadsSelectedRoundsBackInListOrder()
    Using rss As ReportSelectionRound = RoundList("12", "15", "20")
      rss.SetSelectedRounds(New Integer() {20, 12})
      Assert.AreEqual(New Integer() {12, 20}, rss.SelectedRounds())
      Assert.AreEqual("12,20", rss.SelectedRoundsInClause())
      Assert.AreEqual(20, rss.GetLastTournamentRoundID())
    End Using
  End Sub

  <Test>
  Public Sub RoundListSelectionReplacesTheEarlierOne()
    Using rss As ReportSelectionRound = RoundList("12", "15", "20")
      rss.SetSelectedRounds(New Integer() {15})
      rss.SetSelectedRounds(New Integer() {12})
      Assert.AreEqual(New Integer() {12}, rss.SelectedRounds())
      rss.SetSelectedRounds(Nothing)
      Assert.AreEqual(0, rss.SelectedCount())
      Assert.AreEqual(0, rss.GetLastTournamentRoundID())
    End Using
  End Sub

  <Test>
  Public Sub RoundListButtonsShareTheWidthAtTheBottom()
    Using rss As ReportSelectionRound = RoundList()
      rss.Size = New Size(400, 200)
      Dim cmdSelectAll As Control = rss.Controls("cmdSelectAll")
      Dim cmdClear As Control = rss.Controls("cmdClear")
      Assert.AreEqual(400, rss.Controls("lstRound").Width)
      Assert.AreEqual(200, cmdSelectAll.Width)
      Assert.AreEqual(200, cmdClear.Left)
      Assert.AreEqual(200, cmdClear.Width)
      Assert.AreEqual(200 - cmdSelectAll.Height, cmdClear.Top)
    End Using
  End Sub

  <Test>
  Public Sub RoundComboAllEntryNamesNoSingleRound()
    Using cbo As New ctlComboboxRound()
      cbo.AddItem("<All>", "-1")
      cbo.AddItem("Round 1", "7")
      cbo.SelectedIndex = 1
      cbo.SetRound()
      Assert.AreEqual("-1", cbo.Value)
      Assert.IsNull(cbo.GetRound(Nothing))
      Assert.IsNull(cbo.GetScoredRoundInfo())
    End Using
  End Sub

  <Test>
  Public Sub MatchRoundComboListsAllFirstOnlyWhenAsked()
    Using cbo As New ctlComboboxMatchRound()
      cbo.All = True
      Assert.AreEqual(1, cbo.Items.Count)
      Assert.AreEqual("-1", cbo.Value)
      cbo.All = False
      Assert.AreEqual(0, cbo.Items.Count)
    End Using
  End Sub

  <Test>
  Public Sub TeamBallCountIsEditableOnlyForBestBallAndBestScore()
    Using ctl As New ctlTeamScoringOptionsPerRound()
      Dim grd As C1FlexGrid = CType(ctl.Controls("grdScoring"), C1FlexGrid)
      grd.Rows.Count = 2
      For Each nMethod As TPPScoringMethod In New TPPScoringMethod() {TPPScoringMethod.BestBall, TPPScoringMethod.BestScore}
        ctl.SetScoringMethodAll(nMethod)
        Assert.AreEqual(grd.Styles.Normal.BackColor, grd.GetCellStyleDisplay(1, 2).BackColor, nMethod.ToString)
      Next
      For Each nMethod As TPPScoringMethod In New TPPScoringMethod() {TPPScoringMethod.BestBallVariable, TPPScoringMethod.GrossPlusNetE, TPPScoringMethod.GrossPlusNetI, TPPScoringMethod.Manual}
        ctl.SetScoringMethodAll(nMethod)
        Assert.AreEqual(grd.Styles.Fixed.BackColor, grd.GetCellStyleDisplay(1, 2).BackColor, nMethod.ToString)
        Assert.AreEqual(grd.Styles.Fixed.BackColor, grd.GetCellStyleDisplay(1, 3).BackColor, nMethod.ToString)
      Next
    End Using
  End Sub

  <Test>
  Public Sub BallCountBeyondTheIntegerRangeIsRejected()
    Assert.IsFalse(CBool(CallModule(GetType(ctlTeamScoringOptionsPerRound), "modTPPClientControls", "ScoringValidateBalls", 4, "99999999999")))
    Assert.IsTrue(CBool(CallModule(GetType(ctlTeamScoringOptionsPerRound), "modTPPClientControls", "ScoringValidateBalls", 4, "4")))
  End Sub

  <Test>
  Public Sub AddressWithOnlySpacesIsNotEmpty()
    Using ctl As New ctlAddress()
      Assert.IsTrue(ctl.IsEmpty())
      ctl.Fax = " "
      Assert.IsFalse(ctl.IsEmpty())
    End Using
  End Sub

  <Test>
  Public Sub LoadingNoAddressClearsEveryBox()
    Using ctl As New ctlAddress()
      ctl.Address = "12 Fairway Drive"
      ctl.City = "Springfield"
      ctl.Email = "pro@club.example"
      ctl.LoadFromAddress(Nothing)
      Assert.IsTrue(ctl.IsEmpty())
    End Using
  End Sub

  <Test>
  Public Sub TieBreakListOffersCardMatchButNotFirstPlaceOnlyOrRanges()
    ' PopulateTieBreakMethod reads nothing of the form, whose constructors need a tournament.
    Dim frm As frmScoringOptions = CType(System.Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(frmScoringOptions)), frmScoringOptions)
    GC.SuppressFinalize(frm)
    Using cbo As New GARMEREXComboBox()
      frm.PopulateTieBreakMethod(cbo)
      Assert.IsNotNull(cbo.FindItem(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod.CardMatch.ToString))
      Assert.IsNull(cbo.FindItem(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod.CardMatch1stOnly.ToString))
      Assert.IsNull(cbo.FindItem(GARMEREX.TPP.Scoring.PostProcess.TPPTieBreakMethod.Ranges.ToString))
      Assert.AreEqual(0, cbo.SelectedIndex)
    End Using
  End Sub

  <Test>
  Public Sub NumberBoxWithoutNegativesRefusesAMinusSignAlsoWithDecimals()
    Using txt As New GARMEREXTextboxNumeric()
      txt.AllowNegative = False
      txt.AllowDecimal = True
      txt.Text = "2.5"
      txt.Text = "-2.5"
      Assert.AreEqual("2.5", txt.Text)
    End Using
  End Sub

End Class
