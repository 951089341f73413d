' Collects the options for a ringer scoring report and passes them to the report engine. SetupForm
' fills the flight group, round, side, scoring, tie-break and leaderboard controls and sets their
' defaults. It also records in m_bFlighted whether the report's group is the flighted one, and
' that flag decides whether the flight group panel is shown, whether WhereClause filters by flight
' group and which flight ID Data sends. The change handlers enable or disable dependent controls
' as the scoring and leaderboard choices change. ValidateForm checks the text entries that Data
' later reads with Integer.Parse and Convert.ToInt32, which throw on bad text.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Scoring.PostProcess
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.Controls
Imports GARMEREX.Infrastructure.Reports
Imports System.Text

Public Class frmReportSelectionScoringRinger
   Inherits GARMEREX.TPP.UI.frmReportSelectionDynamic

   ''' <summary>
   ''' True when the report group's constant is ScoringRingerFlighted; set in SetupForm and read by
   ''' WhereClause and Data.
   ''' </summary>
   Private m_bFlighted As Boolean
   ''' <summary>
   ''' Rounds of the current tournament, loaded in SetupForm and handed to the round selector.
   ''' </summary>
   Private m_objTRList As CTournamentRounds

   Public Overrides Sub SetupForm(ByVal objReport As CReport)
      m_objTRList = g_objTournament.Rounds()

      With g_objTPPRE
         m_bFlighted = (.GetRGConstant(objReport.Parent.ReportGroupID) = TPPReportEngineRGConstants.ScoringRingerFlighted)
      End With

      If m_bFlighted Then
         For Each objFG As CFlightGroup In g_objTournament.FlightGroups()
            ' Flight groups whose Players value tests false are left out.
            If objFG.Players Then cboFlightGroup.AddItem(objFG.Name, objFG.FlightGroupID.ToString())
         Next

         ' An empty list means no flight group can be reported, so the load status becomes NoData.
         If cboFlightGroup.Items.Count = 0 Then
            Me.LoadStatus = GARMEREXReportLoadStatus.NoData
         Else
            ' Selecting the first flight group gives cboFlightGroup.Value a value for WhereClause
            ' and Data.
            cboFlightGroup.SelectedIndex = 0
         End If
      End If

      ' Set up round selection.
      rssRound.RoundList(g_objTournament, m_objTRList, True, True, True, True, TPPScoringExists.AllRounds, Nothing, True)

      If Not m_bFlighted Then
         pnlFlightGroup.Visible = False
         ' The form shrinks by the hidden panel's height so no blank gap remains.
         Me.Height -= pnlFlightGroup.Height
      End If

      cboSide.LoadFromEnum(GetType(TPPSide), True)
      cboScoring.LoadFromEnum(GetType(TPPRingerValues), True)

      Call PopulateTieBreakMethod()
      cboTieBreak.RemoveItem(Infrastructure.TPPTieBreakMethod.Matchup.ToString())
      cboTieBreak.RemoveItem(Infrastructure.TPPTieBreakMethod.BestBall.ToString())
      Call PopulateLeaderboard(cboLeaderboard)

      ' Defaults are one ball, BestScore scoring and Team side.
      txtBalls.Text = "1"

      cboScoring.Value = TPPRingerValues.BestScore.ToString()
      cboSide.Value = TPPSide.Team.ToString()

      ' The base SetupForm runs last, after every control has been filled and given its default.
      MyBase.SetupForm(objReport)
   End Sub

   Private Sub cboLeaderboard_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLeaderboard.SelectedIndexChanged
      ' The compare ignores case, and any leaderboard other than None enables the top-N box. If
      ' that box is blank or reads "0", Val returns 0 for both, so "10" is filled in.
      Dim bEnable As Boolean = (String.Compare(cboLeaderboard.Value, TPPScoringLeaderboard.None.ToString(), True) <> 0)

      txtLeaderboard.Enabled = bEnable
      lblTop.Enabled = bEnable

      If bEnable AndAlso Val(txtLeaderboard.Text) = 0 Then
         txtLeaderboard.Text = "10"
      End If
   End Sub

   Private Sub PopulateTieBreakMethod()
      With Me.cboTieBreak
         ' Every tie-break method is loaded, then four are removed; BeginUpdate and EndUpdate wrap
         ' the removals and the first selection so the list redraws once.
         .LoadFromEnum(GetType(Infrastructure.TPPTieBreakMethod), True)

         .BeginUpdate()
         .RemoveItem(Infrastructure.TPPTieBreakMethod.Aces.ToString())
         .RemoveItem(Infrastructure.TPPTieBreakMethod.HalveMatching.ToString())
         .RemoveItem(Infrastructure.TPPTieBreakMethod.BestBall.ToString())
         .RemoveItem(Infrastructure.TPPTieBreakMethod.Matchup.ToString())

         ' Set initial values.
         .SelectedIndex = 0
         .EndUpdate()
      End With
   End Sub

   Private Sub cboScoring_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboScoring.SelectedIndexChanged
      Dim balls As Boolean
      ' Choosing BestBall scoring forces the tie break to None and locks it.
      Dim bEnable As Boolean = (GetScoring() <> TPPRingerValues.BestBall)

      ' If best ball is selected, disable tie break method.
      lblTieBreak.Enabled = bEnable
      cboTieBreak.Enabled = bEnable
      If Not bEnable Then cboTieBreak.Value = Infrastructure.TPPTieBreakMethod.None.ToString()

      ' The ball-count box stays enabled for every scoring value except the one whose integer
      ' value is 999; ValidateForm and Data skip the ball count under the same test.
      balls = (CInt(GetScoring()) <> 999)
      lblBalls.Enabled = balls
      txtBalls.Enabled = balls

   End Sub

   Private Function GetScoring() As TPPRingerValues
      ' With no selection, this falls back to BestScore, the same default SetupForm selects.
      If cboScoring.SelectedIndex = -1 Then
         Return TPPRingerValues.BestScore
      Else
         Return CType([Enum].Parse(GetType(TPPRingerValues), cboScoring.Value), TPPRingerValues)
      End If
   End Function

   ''' <summary>
   ''' With no side selected, Team is used, matching the SetupForm default.
   ''' </summary>
   Private Function GetSide() As TPPSide
      If cboSide.SelectedIndex = -1 Then
         Return TPPSide.Team
      Else
         Return CType([Enum].Parse(GetType(TPPSide), cboSide.Value), TPPSide)
      End If
   End Function

   Public Overrides Function ValidateForm() As Boolean
      Dim intNumSelected As Integer = rssRound.SelectedCount()
      Dim bValid As Boolean
      Dim intTop As Integer
      Dim intBalls As Integer

      ' At least one round must be selected; otherwise only the round message is shown.
      bValid = intNumSelected > 0

      If bValid Then
         If String.Compare(cboLeaderboard.Value, TPPScoringLeaderboard.None.ToString(), True) <> 0 Then
            ' The top-N entry must parse as a positive integer, so "10" passes and "0" or "abc"
            ' fail; this check runs only when a leaderboard is chosen.
            bValid = (Integer.TryParse(txtLeaderboard.Text, intTop) AndAlso intTop > 0)
            If Not bValid Then
               MessageBox.Show("Please enter a value for the leaderboard and try again.", _
                        "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
         End If
         If CInt(GetScoring()) <> 999 Then
            ' Blank, non-numeric, zero and negative ball counts all fail this test.
            If General.StringEmpty(txtBalls.Text) OrElse Not Integer.TryParse(txtBalls.Text, intBalls) OrElse intBalls <= 0 Then
               MessageBox.Show("Please enter the number of balls/scores to use and try again.", _
                              "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
               bValid = False
            End If
         End If
      Else
         MessageBox.Show("Please select a round and try again.", _
                        "Tournament Pairing Program", MessageBoxButtons.OK, MessageBoxIcon.Error)
      End If

      Return bValid
   End Function

   Public Overrides Function WhereClause() As String
      Dim strCriteria As New System.Text.StringBuilder
      Dim rgConst As TPPReportEngineRGConstants = g_objTPPRE.GetRGConstant(Report.Parent.ReportGroupID)
      Dim intSelRounds() As Integer = rssRound.SelectedRounds()

      strCriteria.Append("TournamentRoundID = ")
      ' Only the last entry of the selected rounds goes into the filter, so rounds {1,2,3} give
      ' "TournamentRoundID = 3".
      strCriteria.Append(intSelRounds(UBound(intSelRounds)))

      If m_bFlighted Then
         If strCriteria.Length > 0 Then strCriteria.Append(" AND ")
         ' With flighting the filter reads like "TournamentRoundID = 3 AND FlightGroupID = 7", the
         ' ID being the combo's value string.
         strCriteria.Append("FlightGroupID = ")
         strCriteria.Append(cboFlightGroup.Value)
      End If

      Return strCriteria.ToString()
   End Function

   Public Overrides Function Data() As System.Data.DataSet
      Dim intNumBalls As Integer
      Dim intRoundList() As Integer = rssRound.SelectedRounds()
      Dim intFlightID As Integer
      Dim intRound As Integer
      Dim intNumTop As Integer

      ' An empty combo or a blank top-N box leaves intFlightID and intNumTop at zero.
      If cboFlightGroup.Value Is Nothing OrElse cboFlightGroup.Value.Length = 0 Then
         ' No entry.  Leave the default setting of zero.
      Else
         intFlightID = Integer.Parse(cboFlightGroup.Value)
      End If

      If txtLeaderboard.Text Is Nothing OrElse txtLeaderboard.Text.Length = 0 Then
         ' No entry.  Leave the default setting of zero.
      Else
         intNumTop = Integer.Parse(txtLeaderboard.Text)
      End If

      ' Gather rounds.
      Dim objRoundList As New CRounds

      For Each intRound In intRoundList
         ' Each selected round is added with BestScore and 1, whatever scoring the user picked;
         ' that choice is passed separately as GetScoring().
         objRoundList.Add(intRound, TPPScoringMethod.BestScore, 1)
      Next

      ' The ball count stays zero when the scoring value is 999.
      If CInt(GetScoring()) <> 999 Then
         intNumBalls = Convert.ToInt32(txtBalls.Text)
      End If

      ' The tie-break and leaderboard combo values are parsed back to their enums by name, and
      ' Enum.Parse throws if a value matches no member.
      Return g_objTPPRE.RunScoringRinger(Report, m_bFlighted, GetScoring(), intNumBalls, DirectCast([Enum].Parse(GetType(Infrastructure.TPPTieBreakMethod), cboTieBreak.Value), Infrastructure.TPPTieBreakMethod), _
                  GetSide(), DirectCast([Enum].Parse(GetType(TPPScoringLeaderboard), cboLeaderboard.Value), TPPScoringLeaderboard), objRoundList, intNumTop, intFlightID)
   End Function

   Public Overrides Function Parameters() As System.Collections.Specialized.NameValueCollection
      Dim nvParams As New System.Collections.Specialized.NameValueCollection

      ' TournamentID, taken from the global tournament, is the only report parameter.
      nvParams.Add("TournamentID", g_objTournament.TournamentID.ToString())

      Return nvParams
   End Function
End Class
