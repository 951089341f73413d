' Lets a user arrange the groups and tee times of one tournament pairing and store them back
' through the business layer. The constructor calls SetupMgmtForm, which picks a pairing and calls
' SetupPairing. SetupPairing loads the players or teams for the pairing type, fills the available
' grid with unpaired items and calls SetupWave. SetupWave copies the wave's timing settings into
' fields and loads its groups into the base class cache, which the info grid shows.
' ReassignTeeTimes, the context-menu handlers and SetCartValue change only the cache, those fields
' and m_objCartHash, and Save then writes the differences to the pairing, wave, groups and player
' rounds. The Loading flag is held true during setup so the selector's change handlers do not
' reload the form mid-setup.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure
Imports GARMEREX.TPP.Infrastructure.TPPGlobalPreferences

Public Class frmPairingManagement
   Inherits GARMEREX.TPP.UI.frmGroupManagementInfo

   ''' <summary>
   ''' All pairings of the tournament; LoadedOK tests its count and its first element is the
   ''' fallback pairing when the last used one is not found.
   ''' </summary>
   Private m_objPairings As CPairings
   ''' <summary>
   ''' Per-type collections filled by SetupPairing: the ones the current pairing type does not use
   ''' are set to Nothing, so any code reading them must branch on Style first.
   ''' </summary>
   Private m_objPlayers As CTournamentPlayers
   Private m_objPlayerRounds As CTournamentPlayerRounds
   ''' <summary>
   ''' Only set for team pairings; its Teams and MemberRounds feed the team collections and the
   ''' statistics setup.
   ''' </summary>
   Private m_objTeamGroup As CTeamGroup
   Private m_objTeams As CTeams
   Private m_objMatches As CMatches
   ''' <summary>
   ''' Hole names of the pairing's course, used to show a tee by name instead of number in labels
   ''' and in the time/tee dialog.
   ''' </summary>
   Private m_objHoleNames As CCourseHoleNames

   ''' <summary>
   ''' The pairing being edited and the wave whose groups are currently in the cache; both change
   ''' only through the selector handlers or setup.
   ''' </summary>
   Private m_objPairing As CPairing
   Private m_objWave As CPairingWave

   ''' <summary>
   ''' When true, groups are sorted by time and tee together and an 18-hole split start alternates
   ''' tees group by group; stored as a global preference.
   ''' </summary>
   Private m_bSortTimeTee As Boolean

   ''' <summary>
   ''' When true, inserting, adding or deleting a group re-runs the tee time assignment; defaults to
   ''' true when no preference is stored.
   ''' </summary>
   Private m_bAutoAdjustTimes As Boolean

   ''' <summary>
   ''' Keyed by TournamentPlayerID with the player's caddie request as value; built only for player
   ''' pairings, edited in memory by SetCartValue and written to the player rounds only in Save.
   ''' </summary>
   Private m_objCartHash As Hashtable

   ''' <summary>
   ''' Character codes appended after a player's name in the grid to mark a cart or caddie request.
   ''' </summary>
   Private Const mc_nASCIICart As Integer = 169
   Private Const mc_nASCIICaddie As Integer = 213

   ''' <summary>
   ''' Working copies of the wave's timing settings, taken in SetupWave; ReassignTeeTimes computes
   ''' times from them and Save writes them back only when one differs from the wave.
   ''' </summary>
   Private m_nInterval1 As Integer
   Private m_nInterval2 As Integer
   Private m_nStartersTime As Integer
   Private m_nTee As TPPPairingWaveTee
   Private m_dtTime As Date

   ''' <summary>
   ''' Team rounds of the pairing's round, used to mark withdrawn teams in the available grid.
   ''' </summary>
   Private m_objTeamRounds As CTeamRounds

   ''' <summary>
   ''' Back color of withdrawn rows; GetActiveAvailable counts rows by comparing against it, so the
   ''' color also serves as the withdrawn marker.
   ''' </summary>
   Private m_nColorInactive As Drawing.Color = Color.Yellow

   ''' <summary>
   ''' bManual is passed on to the base SetupForm; all loading is done by SetupMgmtForm after the
   ''' designer controls exist.
   ''' </summary>
   Public Sub New(ByVal bManual As Boolean)
      MyBase.New()

      'This call is required by the Windows Form Designer.
      InitializeComponent()

      'Add any initialization after the InitializeComponent() call

      SetupMgmtForm(bManual)
   End Sub

   ''' <summary>
   ''' Resolves an ID to a player, team or match in the collection matching the current Style; any
   ''' other style returns Nothing.
   ''' </summary>
   Protected Overrides Function GetAvailableItem(ByVal nID As Integer) As Object
      Select Case Me.Style
         Case TPPPairingTypes.Players
            Return Me.m_objPlayers.Find(nID, TPPTournamentPlayerFind.ID)

         Case TPPPairingTypes.Teams
            Return Me.m_objTeams.Find(nID)

         Case TPPPairingTypes.Match
            Return Me.m_objMatches.Find(nID, TPPMatchFind.ID)
      End Select

      Return Nothing
   End Function

   Protected Overrides Function GetCacheItemDisplayName(ByVal objCacheItem As CGroupCacheItem) As String
      Return PairingGroupDisplay(objCacheItem, False)
   End Function

   ''' <summary>
   ''' The group starts with a minimum time and tee 1, then SetTimeAndTee overwrites them: position
   ''' 0 takes the wave's start, any later position copies the group before it.
   ''' </summary>
   Protected Overrides Function GetNewCacheItem(ByVal nPosition As Integer) As CGroupCacheItem
      Dim objCacheItem As CGroupCacheItem

      objCacheItem = New CGroupCacheItem(Date.MinValue, 1, Nothing)

      If nPosition = 0 Then
         ' Give it the starting time of the wave...
         SetTimeAndTee(objCacheItem, 0)
      Else
         SetTimeAndTee(objCacheItem, nPosition)
      End If
      Return objCacheItem
   End Function

   Protected Overrides Sub SetupInfoRightClickMenu(ByVal nX As Integer, ByVal nY As Integer)
      Me.mnuRC.Show(Me.grdInfo, New Point(nX, nY))
   End Sub

   ''' <summary>
   ''' Column 0 holds the group's time and tee label, so member index is column minus one; a
   ''' single-row refresh resizes its own row to fit the two-line label.
   ''' </summary>
   Protected Overrides Sub PopulateInfoGridRow(ByVal objStats As CGroupStatistics, ByVal nRow As Integer, ByVal objCacheItem As CGroupCacheItem, ByVal bAlone As Boolean)
      Dim nCol As Integer
      Dim objItem As Object

      With Me.grdInfo
         For nCol = .Cols.Fixed To .Cols.Count - 1
            objItem = objCacheItem.Members(nCol - 1)
            PopulateInfoGridItem(objStats, nRow, nCol, objItem)
         Next

         .Item(nRow, 0) = PairingGroupDisplay(objCacheItem, True)

         If bAlone Then
            .AutoSizeRow(nRow)
         End If
      End With


   End Sub


   Public Function LoadedOK() As Boolean
      ' True in create mode, or when at least one pairing exists; for example, not creating with
      ' zero pairings gives False and the form shows nothing.
      Return Not ((Not MyBase.Create) AndAlso (m_objPairings Is Nothing OrElse m_objPairings.Count <= 0))
   End Function

   ''' <summary>
   ''' Menu check marks mirror the stored values; sorting by time and tee defaults to off and
   ''' auto-adjust defaults to on.
   ''' </summary>
   Private Sub SetupPreferences()
      Me.mnuRCConfirm.Checked = Me.ConfirmationsValue
      Me.mnuRCSort.Checked = Me.ShowStatisticValue
      m_bSortTimeTee = PreferenceGlobal(TPPGlobalBooleanPreferences.PairingSortTimeTee, False)
      m_bAutoAdjustTimes = PreferenceGlobal(TPPGlobalBooleanPreferences.PairingAutoAdjustTimes, True)
      Me.mnuRCAutoAdjust.Checked = m_bAutoAdjustTimes
      Me.mnuRCSortTimeTee.Checked = m_bSortTimeTee
   End Sub

   ''' <summary>
   ''' Loading is held true while the selector is set up so its change events do not call
   ''' SetupPairing; SetupPairing is called once directly, and SetChanges(False) at the end clears
   ''' any dirty state that setup caused.
   ''' </summary>
   Private Sub SetupMgmtForm(ByVal bManual As Boolean)

      SetWaitCursor(True)

      Me.Loading = True

      ' Setup the form
      MyBase.SetupForm(bManual)

      ' Get the preferences...
      SetupPreferences()

      m_objPairings = g_objTournament.Pairings

      If LoadedOK() Then

         Me.psSelect.SetupControl(m_objPairings, ctlPairingSelection.RoundTypes.All, False)

         Dim nLastID As Integer
         nLastID = PairingIDLastUsed
         ' PairingIDLastUsed is written by Save, so the form reopens on the pairing saved last.
         m_objPairing = m_objPairings.Find(nLastID)

         ' Try to default to the last pairing the user was working with
         ' ...if that is not in the list, just default to the first one.
         If m_objPairing Is Nothing Then
            m_objPairing = m_objPairings(0)
         End If

         Me.psSelect.Pairing = m_objPairing

         ' Sets the main window's player, team and flight menu with all four flags false while
         ' this form is open.
         g_frmMain.SetupPlayerTeamFlightMenu(False, False, False, False)

         SetupPairing()
      End If

      Me.Loading = False

      SetWaitCursor(False)

      SetChanges(False)

   End Sub

   ''' <summary>
   ''' Builds a group label: formatted time, then a line break for grid row headers or a space
   ''' elsewhere, then "Tee: ", the hole name when one is set or else the tee number, then the
   ''' sub-tee letters; for example tee 10 with no name and sub-tee "B" gives "&lt;time&gt; Tee:
   ''' 10B".
   ''' </summary>
   Private Function PairingGroupDisplay(ByVal objCacheItem As CGroupCacheItem, Optional ByVal bCarriageReturn As Boolean = False) As String

      Dim objString As New System.Text.StringBuilder
      Dim objHole As CCourseHoleName

      With objString
         .Append(FormatTimeString(objCacheItem.Time))

         If bCarriageReturn Then
            .Append(vbCrLf)
         Else
            .Append(" ")
         End If

         .Append("Tee: ")
         ' Tee
         objHole = m_objHoleNames.Find(objCacheItem.Tee)

         If (objHole Is Nothing) OrElse (GARMEREX.Infrastructure.Utilities.General.StringEmpty(objHole.Name)) Then
            .Append(objCacheItem.Tee)
         Else
            .Append(objHole.Name)
         End If

         .Append(objCacheItem.SubTee)
      End With

      Return objString.ToString

   End Function

   ''' <summary>
   ''' Sorts the cache in place with the pairing comparer, which is given the current time-and-tee
   ''' preference.
   ''' </summary>
   Private Sub SortCacheByTeeTime()
      Dim objCache As CGroupCache
      objCache = Me.Cache
      objCache.Sort(New CGroupCachePairingsSort(m_bSortTimeTee, objCache))
   End Sub

   ''' <summary>
   ''' For player and team pairings, each unpaired ID is parsed from its string form and resolved;
   ''' IDs with no matching player or team are skipped without notice. Match pairings leave the list
   ''' empty, so the grid is filled with no rows.
   ''' </summary>
   Private Sub PopulateAvailableList()

      Dim objChoices As New ArrayList
      Dim nStyle As TPPPairingTypes
      Dim objUnpairedIDs As ArrayList
      Dim objPlayer As CTournamentPlayer
      Dim objTeam As CTeam

      nStyle = m_objPairing.Type

      Select Case nStyle
         Case TPPPairingTypes.Players, TPPPairingTypes.Teams
            objUnpairedIDs = m_objPairing.GetUnpairedIDs
            Dim i As Integer
            Dim nID As Integer
            For i = 0 To objUnpairedIDs.Count - 1
               nID = Integer.Parse(objUnpairedIDs(i).ToString)
               If nStyle = TPPPairingTypes.Players Then
                  objPlayer = m_objPlayers.Find(nID, TPPTournamentPlayerFind.ID)
                  If Not (objPlayer Is Nothing) Then
                     objChoices.Add(objPlayer)
                  End If
               Else
                  objTeam = m_objTeams.Find(nID)
                  If Not (objTeam Is Nothing) Then
                     objChoices.Add(objTeam)
                  End If
               End If
            Next

         Case TPPPairingTypes.Match

      End Select

      PopulateGrid(objChoices, nStyle)

   End Sub

   ''' <summary>
   ''' After the base fills the row, column 5 holds the item's ID; a withdrawn player or team round
   ''' paints the row in the inactive color, and any other status resets it to the normal color so
   ''' no earlier marking stays on the row.
   ''' </summary>
   Protected Overrides Sub PopulateGridRow(ByVal nRow As Integer, ByVal objItem As Object, ByVal nStat As TPPGroupingTypes)
      MyBase.PopulateGridRow(nRow, objItem, nStat)

      Dim nID As Integer
      Dim objPlayerRound As CTournamentPlayerRound
      Dim objTeamRound As CTeamRound

      nID = [Convert].ToInt32(Me.grdAvailable.Item(nRow, 5))


      Select Case m_objPairing.Type
         Case TPPPairingTypes.Players
            objPlayerRound = m_objPlayerRounds.Find(nID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
            If objPlayerRound.Status = TPPStatus.WD Then
               Me.grdAvailable.Rows(nRow).StyleNew.BackColor = m_nColorInactive
            Else
               Me.grdAvailable.Rows(nRow).StyleNew.BackColor = Me.grdAvailable.Styles.Normal.BackColor
            End If

         Case TPPPairingTypes.Teams
            objTeamRound = m_objTeamRounds.Find(nID, TPPTeamRoundFind.TeamID)
            If objTeamRound.Status = TPPStatus.WD Then
               Me.grdAvailable.Rows(nRow).StyleNew.BackColor = m_nColorInactive
            Else
               Me.grdAvailable.Rows(nRow).StyleNew.BackColor = Me.grdAvailable.Styles.Normal.BackColor
            End If

      End Select

   End Sub

   ''' <summary>
   ''' Rebuilt from the round's player rounds on each load, discarding unsaved cart edits;
   ''' Hashtable.Add throws if two rounds share a TournamentPlayerID.
   ''' </summary>
   Private Sub LoadCartHash()
      Dim objRound As CTournamentPlayerRound

      m_objCartHash = New Hashtable


      For Each objRound In m_objPlayerRounds
         m_objCartHash.Add(objRound.TournamentPlayerID, objRound.CaddieRequest)
      Next

   End Sub

   ''' <summary>
   ''' Loads everything for m_objPairing in a fixed order: type collections, statistic combo,
   ''' method, available list, wave and groups, then extra groups. Loading is saved and restored so
   ''' a call made while already loading keeps it true.
   ''' </summary>
   Private Sub SetupPairing()

      Dim bSaveLoading As Boolean
      Dim bEnabled As Boolean

      bSaveLoading = Me.Loading

      Me.Loading = True

      SetWaitCursor(True)

      SetProgressBar("Loading...", 0)

      Select Case m_objPairing.Type
         Case TPPPairingTypes.Players
            ' Clean up...
            m_objTeams = Nothing
            m_objTeamGroup = Nothing

            ' Player pairings also need the per-round data, for withdrawn marking and cart
            ' requests.
            m_objPlayers = g_objTournament.Players
            SetProgressBar("Loading...", 10)
            m_objPlayerRounds = m_objPairing.TournamentRound.PlayerRounds
            m_objTeamRounds = Nothing
            SetProgressBar("Loading...", 20)
            LoadCartHash()
            SetProgressBar("Loading...", 30)

            PopulatePairingMethodCombo(Me.cboShow, m_objPairing.TournamentRound, False, False, True, False, m_objPairing.FlightGroup)

         ' Team pairings take teams and team rounds from the pairing's team group, and clear the
         ' player-only cart data.
         Case TPPPairingTypes.Teams
            m_objPlayers = Nothing
            m_objTeamGroup = m_objPairing.TeamGroup
            m_objTeams = m_objTeamGroup.Teams
            SetProgressBar("Loading...", 30)
            m_objCartHash = Nothing
            m_objPlayerRounds = Nothing

            m_objTeamRounds = m_objTeamGroup.MemberRounds(m_objPairing.TournamentRound)

            PopulatePairingMethodCombo(Me.cboShow, m_objPairing.TournamentRound, m_objTeamGroup, False, False, True, m_objPairing.FlightGroup)

         ' Match pairings clear every player and team collection; only the method combo is filled.
         Case TPPPairingTypes.Match
            m_objPlayers = Nothing
            m_objTeams = Nothing
            m_objTeamGroup = Nothing
            SetProgressBar("Loading...", 30)
            m_objCartHash = Nothing
            m_objPlayerRounds = Nothing
            m_objTeamRounds = Nothing

            PopulatePairingMethodCombo(Me.cboShow, False, False, True)

      End Select

      m_objHoleNames = m_objPairing.TournamentCourse.CourseObject.HoleNames


      Me.Style = m_objPairing.Type

      Me.txtSize.Text = m_objPairing.Size.ToString

      Dim nMethod As TPPPairingMethod

      nMethod = m_objPairing.Method
      ' Custom and match-play pairings show their sub-method in the combo instead of the top-level
      ' method.
      Select Case nMethod
         Case TPPPairingMethod.Custom, TPPPairingMethod.MatchPlay
            nMethod = m_objPairing.SubMethod
      End Select

      ' A method that the combo does not list falls back to showing Gross.
      If cboShow.FindItem(nMethod.ToString) Is Nothing Then
         cboShow.Value = TPP.BusinessLayer.TPPPairingMethod.Gross.ToString
      Else
         cboShow.Value = nMethod.ToString
      End If

      ' The copy-round button is only offered for player and team pairings.
      bEnabled = (m_objPairing.Type <> TPPPairingTypes.Match)

      Me.cmdRound.Enabled = bEnabled

      If Not SetHashTableStatistic(True) Then
         cboShow.Value = TPPPairingMethod.Gross.ToString
      End If


      SetProgressBar("Loading...", 40)
      PopulateAvailableList()

      SetProgressBar("Loading...", 50)
      ' Uses the wave chosen in the selector, falling back to the pairing's first wave.
      m_objWave = m_objPairing.Waves.Find(Me.psSelect.WaveNumber, TPPPairingWaveFind.Wave)

      If m_objWave Is Nothing Then
         m_objWave = m_objPairing.Waves(0)
      End If

      SetupWave()

      SetProgressBar("Loading...", 90)
      ' When editing an existing pairing, groups are added for available items not yet grouped;
      ' the count passed here is replaced inside the override by the number of non-withdrawn rows.
      If Not Create Then
         AddExtraGroups(Me.grdAvailable.Rows.Count - Me.grdAvailable.Rows.Fixed, Me.MemberSize)
      End If

      PopulateInfoGrid()

      SetProgressBar("Loading...", 100)

      SetWaitCursor(False)
      SetProgressBar(Nothing, 0)

      Me.Loading = bSaveLoading

   End Sub

   ''' <summary>
   ''' Loads the current wave: copies its timing settings into the working fields, fills the cache
   ''' from its groups using whichever of the player or team collections is set, sorts, and sizes
   ''' the info grid to the member count. Changes are cleared because the cache now matches what is
   ''' stored.
   ''' </summary>
   Private Sub SetupWave()

      Dim bSaveLoading As Boolean
      Dim nRows As Integer
      Dim nAvailable As Integer
      Dim nMemberSize As Integer


      bSaveLoading = Me.Loading

      Me.Loading = True

      nMemberSize = m_objPairing.Size
      nAvailable = Me.grdAvailable.Rows.Count - Me.grdAvailable.Rows.Fixed

      nRows = nAvailable \ nMemberSize

      With m_objWave
         m_nInterval1 = .Interval1
         m_nInterval2 = .Interval2
         m_nStartersTime = .StartersTime
         m_dtTime = .StartTime
         m_nTee = .StartTee
      End With


      Cache.LoadFromWave(m_objWave, m_objPlayers, m_objTeams)

      SortCacheByTeeTime()

      AdjustInfoGrid(nMemberSize, True)
      PopulateInfoGrid()

      SetChanges(False)

      Me.Loading = bSaveLoading
   End Sub

   ''' <summary>
   ''' Asks for a number of minutes in a modal dialog and, on OK, shifts every group from
   ''' nPositionStart to the end by that amount; for example start 2 and 15 minutes moves groups 2
   ''' onward 15 minutes later. The dialog is read before it is closed and disposed, and DoEvents
   ''' lets the form repaint before the grid is rebuilt.
   ''' </summary>
   Private Sub AdjustStartingTimes(ByVal nPositionStart As Integer)
      Dim bOK As Boolean
      Dim frmAdjust As New frmPairingManagementAdjust
      Dim nMinutes As Integer

      bOK = (GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmAdjust, False, Me) = DialogResult.OK)
      nMinutes = frmAdjust.MinutesEntered
      frmAdjust.Close()
      frmAdjust.Dispose()

      Application.DoEvents()

      If bOK Then
         Dim nIndex As Integer
         Dim objItem As CGroupCacheItem
         Dim objGroupCache As CGroupCache

         objGroupCache = Me.Cache

         For nIndex = nPositionStart To objGroupCache.Count - 1
            objItem = objGroupCache(nIndex)
            objItem.Time = objItem.Time.AddMinutes(nMinutes)
         Next

         PopulateInfoGrid()
         SetChanges(True)
      End If

   End Sub


   ''' <summary>
   ''' Recomputes tee, time and sub-tee for cache groups nStart to nEnd, stepping by nStep,
   ''' according to the wave's start tee. Split starts recurse into single-tee calls, and
   ''' nPositionStart is used only by shotgun starts to pick the tee whose sub-tees are relettered.
   ''' </summary>
   Private Sub ReassignTeeTimes(ByVal nPositionStart As Integer, ByVal nTee As TPPPairingWaveTee, Optional ByVal nStart As Integer = -1, Optional ByVal nEnd As Integer = -1, Optional ByVal nStep As Integer = 1)

      Dim objGroupCache As CGroupCache
      Dim dtTime As Date
      Dim nInterval As Integer
      Dim objGroupCacheItem As CGroupCacheItem
      Dim bTeeOne As Boolean

      objGroupCache = Me.Cache

      ' Times are counted from the wave's start time unless earlier groups on the same tee already
      ' go later.
      dtTime = m_dtTime

      ' A value of -1 for either bound means the whole cache.
      If nStart = -1 Then
         nStart = 0
      End If
      If nEnd = -1 Then
         nEnd = objGroupCache.Count - 1
      End If

      Select Case nTee
         Case TPPPairingWaveTee.Tee1, TPPPairingWaveTee.Tee10
            Dim nTeeCheck As Integer
            Dim i As Integer
            Dim j As Integer
            Dim nStartItem As Integer
            Dim nEndItem As Integer
            Dim nStepItem As Integer

            If nTee = TPPPairingWaveTee.Tee1 Then
               nTeeCheck = 1
            Else
               nTeeCheck = 10
            End If

            ' Finds the latest time already used on this tee by groups before nStart and whether
            ' the last such group sits at an odd index; the first new time is that latest time
            ' plus Interval2 if odd, else Interval1. For example, start 8:00, intervals 8 and 10,
            ' groups 0 to 2 at 8:00, 8:08, 8:18 and nStart 3: index 2 is even, so the next group
            ' gets 8:26.
            For i = 0 To nStart - 1
               objGroupCacheItem = objGroupCache(i)
               If objGroupCacheItem.Tee = nTeeCheck Then
                  If dtTime < objGroupCacheItem.Time Then
                     dtTime = objGroupCacheItem.Time
                  End If
                  bTeeOne = (i Mod 2 = 1)
               End If
            Next
            If nStart > 0 Then
               If bTeeOne Then
                  dtTime = DateAdd(DateInterval.Minute, m_nInterval2, dtTime)
               Else
                  dtTime = DateAdd(DateInterval.Minute, m_nInterval1, dtTime)
               End If
            End If

            nStartItem = nStart
            nEndItem = nEnd
            nStepItem = nStep

            ' j counts groups assigned in this call from zero, so even counts add Interval1 and
            ' odd counts add Interval2. With a starter's time, every count that divides evenly by
            ' it, including zero, adds both intervals; for example 8 and 10 minutes with starter's
            ' time 3 from 8:00 gives 8:00, 8:18, 8:28, 8:36, 8:54.
            For i = nStartItem To nEndItem Step nStepItem
               objGroupCacheItem = objGroupCache(i)
               objGroupCacheItem.Time = dtTime
               objGroupCacheItem.Tee = nTeeCheck
               ' Single-tee starts carry no sub-tee letters.
               objGroupCacheItem.SubTee = Nothing
               If j Mod 2 = 0 Then
                  nInterval = m_nInterval1
               Else
                  nInterval = m_nInterval2
               End If
               If m_nStartersTime = 0 Then
                  dtTime = DateAdd(DateInterval.Minute, nInterval, dtTime)
               Else
                  If (j Mod m_nStartersTime) <> 0 Then
                     dtTime = DateAdd(DateInterval.Minute, nInterval, dtTime)
                  Else
                     dtTime = DateAdd(DateInterval.Minute, m_nInterval1 + m_nInterval2, dtTime)
                  End If
               End If
               j += 1
            Next

         ' Split starts use both tees. For 18 holes, the time-and-tee sort interleaves them,
         ' giving even positions to the first tee and odd to the second; otherwise the range is
         ' halved, so nStart 0 and nEnd 9 gives nMid 4, groups 0 to 4 on the first tee and 5 to 9
         ' on the second. Each tee's times are counted independently.
         Case TPPPairingWaveTee.Tee1_10, TPPPairingWaveTee.Tee10_1
            Dim Tee1 As TPPPairingWaveTee
            Dim Tee2 As TPPPairingWaveTee
            Dim nMid As Integer

            If nTee = TPPPairingWaveTee.Tee10_1 Then
               Tee1 = TPPPairingWaveTee.Tee10
               Tee2 = TPPPairingWaveTee.Tee1
            Else
               Tee2 = TPPPairingWaveTee.Tee10
               Tee1 = TPPPairingWaveTee.Tee1
            End If

            If m_objPairing.TournamentRound.RoundLength = TPPRoundLengths.Holes18 Then
               If m_bSortTimeTee Then
                  ReassignTeeTimes(nPositionStart, Tee1, nStart, nEnd, 2)
                  ReassignTeeTimes(nPositionStart, Tee2, nStart + 1, nEnd, 2)
               Else
                  nMid = nStart + (nEnd - nStart) \ 2
                  ReassignTeeTimes(nPositionStart, Tee1, nStart, nMid, 1)
                  ReassignTeeTimes(nPositionStart, Tee2, nMid + 1, nEnd, 1)
               End If
            Else
               ' On any other round length, every group in the range goes to the first tee only.
               ReassignTeeTimes(nPositionStart, Tee1, nStart, nEnd, nStep)
            End If

         ' Shotgun starts keep each group's tee and reletter the sub-tees of the groups in range
         ' that share the tee of group nPositionStart. Letters start at "A" when the tournament
         ' uses A, else the first group gets none and the next gets "A"; after "Z" comes "AA", and
         ' "AZ" becomes "BA". A nPositionStart of -1, as from Reassign All, leaves sub-tees
         ' unchanged.
         Case TPPPairingWaveTee.Shotgun
            Dim nTeeCheck As Integer
            Dim i As Integer
            Dim objChars() As Char
            Dim cSubTee As String
            Dim nStartItem As Integer
            Dim nStepItem As Integer
            Dim nEndItem As Integer
            Dim nASCII As Integer

            If nPositionStart > -1 Then
               nTeeCheck = objGroupCache(nPositionStart).Tee
               If g_objTournament.ShotgunUseA Then
                  cSubTee = "A"
               Else
                  cSubTee = Nothing
               End If
               nStartItem = nStart
               nEndItem = nEnd
               nStepItem = nStep
               For i = nStartItem To nEndItem Step nStepItem
                  objGroupCacheItem = objGroupCache(i)
                  If objGroupCacheItem.Tee = nTeeCheck Then
                     objGroupCacheItem.SubTee = cSubTee
                     If cSubTee Is Nothing OrElse cSubTee.Length = 0 Then
                        cSubTee = "A"
                     Else
                        objChars = cSubTee.ToCharArray
                        Dim k As Integer
                        k = objChars.GetUpperBound(0)
                        ' Trailing "Z" letters roll over to "A" like a carry; if every letter
                        ' rolled over, one more "A" is appended, so "ZZ" becomes "AAA".
                        While k >= 0 AndAlso objChars(k) = "Z"
                           objChars(k) = "A"c
                           k -= 1
                        End While
                        If k = -1 Then
                           ReDim Preserve objChars(objChars.GetUpperBound(0) + 1)
                           objChars(objChars.GetUpperBound(0)) = "A"c
                        Else
                           nASCII = Asc(objChars(k))
                           nASCII += 1
                           objChars(k) = Chr(nASCII)
                        End If

                        cSubTee = New String(objChars)
                     End If
                  End If
               Next
            End If

      End Select

      SetChanges(True)
   End Sub

   ''' <summary>
   ''' Position 0 takes the wave's start time and its first tee: tee 1 for Tee1, Tee1_10 and
   ''' shotgun, tee 10 for Tee10 and Tee10_1, plus sub-tee "A" for a shotgun start that uses A. Any
   ''' later position copies the previous group's tee, sub-tee and time, so a new group shares that
   ''' slot until times are reassigned.
   ''' </summary>
   Private Sub SetTimeAndTee(ByVal objCacheItem As CGroupCacheItem, ByVal nPosition As Integer)
      Dim objGroupCache As CGroupCache

      If nPosition = 0 Then
         objCacheItem.Time = m_objWave.StartTime
         Select Case m_nTee
            Case TPPPairingWaveTee.Tee1, TPPPairingWaveTee.Tee1_10, TPPPairingWaveTee.Shotgun
               objCacheItem.Tee = 1

            Case TPPPairingWaveTee.Tee10, TPPPairingWaveTee.Tee10_1
               objCacheItem.Tee = 10

         End Select

         If m_nTee = TPPPairingWaveTee.Shotgun AndAlso g_objTournament.ShotgunUseA Then
            objCacheItem.SubTee = "A"
         End If
      Else
         objGroupCache = Cache
         With objCacheItem
            .Tee = objGroupCache(nPosition - 1).Tee

            .SubTee = objGroupCache(nPosition - 1).SubTee

            .Time = objGroupCache(nPosition - 1).Time
         End With
      End If

   End Sub

   ''' <summary>
   ''' Match labels are built from whichever of the player or team collections is set for this
   ''' pairing.
   ''' </summary>
   Protected Overrides Function GetItemMatchDisplayName(ByVal objMatch As CMatch, ByVal nStat As TPPGroupingTypes) As String
      Return MatchPlayMatchDisplay(objMatch, m_objPlayers, m_objTeams, nStat)
   End Function

   ''' <summary>
   ''' Ignores the count passed in and uses the number of non-withdrawn available rows instead. The
   ''' old cache count marks where new groups begin, and if the base added any, only those groups
   ''' get tee times, starting from that index, before the cache is re-sorted.
   ''' </summary>
   Protected Overrides Sub AddExtraGroups(ByVal nAvailable As Integer, ByVal nTeamSize As Integer)
      Dim nPositionNew As Integer

      nAvailable = GetActiveAvailable()

      nPositionNew = Me.Cache.Count

      MyBase.AddExtraGroups(nAvailable, nTeamSize)

      If nPositionNew < Me.Cache.Count Then
         ReassignTeeTimes(nPositionNew, m_nTee, nPositionNew, -1, 1)
         SortCacheByTeeTime()
      End If

   End Sub

   ''' <summary>
   ''' Counts available rows whose displayed back color differs from the inactive color, so it
   ''' depends on PopulateGridRow having painted withdrawn rows.
   ''' </summary>
   Private Function GetActiveAvailable() As Integer
      Dim nActive As Integer
      With Me.grdAvailable
         Dim i As Integer
         Dim objColor As Drawing.Color

         nActive = 0
         For i = .Rows.Fixed To .Rows.Count - 1
            objColor = .Rows(i).StyleDisplay.BackColor
            If Not objColor.Equals(m_nColorInactive) Then
               nActive += 1
            End If
         Next
      End With
      Return nActive
   End Function


   ''' <summary>
   ''' In the grid, player names get a space and the cart marker, the caddie marker, or both, from
   ''' the player's entry in m_objCartHash; any other request adds nothing.
   ''' </summary>
   Protected Overrides Function GetItemDisplayName(ByVal objItem As Object, Optional ByVal bDisplayGrid As Boolean = False) As String
      Dim objPlayer As CTournamentPlayer
      Dim sTemp As String

      sTemp = MyBase.GetItemDisplayName(objItem, bDisplayGrid)

      ' In the grid, a player's cart and caddie requests are shown after the name.
      If bDisplayGrid AndAlso Style = TPP.BusinessLayer.TPPPairingTypes.Players Then
         objPlayer = CType(objItem, CTournamentPlayer)

         Select Case CType(m_objCartHash(objPlayer.TournamentPlayerID), TPPCaddieRequest)
            Case TPPCaddieRequest.Caddie
               sTemp &= " "
               sTemp &= Chr(mc_nASCIICaddie)
            Case TPPCaddieRequest.Cart
               sTemp &= " "
               sTemp &= Chr(mc_nASCIICart)
            Case TPPCaddieRequest.CartCaddie
               sTemp &= " "
               sTemp &= Chr(mc_nASCIICart)
               sTemp &= Chr(mc_nASCIICaddie)
         End Select
      End If

      Return sTemp

   End Function

   ''' <summary>
   ''' Silent calls configure GroupStatistics for the current Style: create mode passes only the
   ''' players or teams and flight group, edit mode also the pairing's score type, tie-break method,
   ''' round list and ranges. Match pairings configure nothing, and silent calls return True.
   ''' Non-silent calls assign the statistic and return whether the stored value equals the
   ''' requested one.
   ''' </summary>
   Protected Overrides Function SetHashTableStatistic(ByVal bSilent As Boolean) As Boolean
      ' Populate Statistic with options
      Dim nStatistic As TPPGroupingTypes
      Dim objStats As CGroupStatistics
      Dim objPairing As CPairing
      Dim objTeam As CPairing

      nStatistic = GetShowStatistic()


      objStats = GroupStatistics
      If bSilent Then
         If Create Then
            Select Case Style
               Case TPPPairingTypes.Players
                  objStats.SetupObject(nStatistic, m_objPlayers, m_objPairing.FlightGroup)
               Case TPPPairingTypes.Teams
                  objStats.SetupObject(nStatistic, m_objTeams, m_objTeamGroup, m_objPairing.FlightGroup)
            End Select


         Else
            Select Case Style
               Case TPPPairingTypes.Players
                  objPairing = m_objPairing
                  objStats.SetupObject(nStatistic, objPairing.ScoreType, objPairing.TieBreakMethod, objPairing.RoundList, objPairing.TieBreakRanges, m_objPlayers, m_objPairing.FlightGroup)
               Case TPPPairingTypes.Teams
                  objTeam = m_objPairing
                  objStats.SetupObject(nStatistic, objTeam.ScoreType, objTeam.TieBreakMethod, objTeam.RoundList, objTeam.TieBreakRanges, m_objTeams, m_objTeamGroup, m_objPairing.FlightGroup)
            End Select
         End If
         Return True
      Else
         objStats.Statistic = nStatistic
         Return (objStats.Statistic = nStatistic)
      End If
   End Function

   ''' <summary>
   ''' Writes the cache back only when there are changes or the pairing is new, else just records
   ''' the last used pairing and returns True. It optionally confirms empty groups, updates pairing
   ''' and wave settings, deletes stored groups no longer in the cache, then updates or adds each
   ''' group and its members. Returns False only when the user declines to continue.
   ''' </summary>
   Protected Overrides Function Save() As Boolean

      Dim objGroupCache As CGroupCache
      Dim nGroupCount As Integer
      Dim objGroupCacheItem As CGroupCacheItem
      Dim objMembers As CGroupCacheItemMembers
      Dim objPairingGroup As CPairingGroup
      Dim objPairingGroups As CPairingGroups

      Dim objPlayer As CTournamentPlayer
      Dim objRound As CTournamentPlayerRound
      Dim objPlayerIDs() As Integer
      Dim nRowCache As Integer
      Dim nRowUser As Integer
      Dim cText As String
      Dim nTeeSize As Integer

      objGroupCache = Me.Cache

      cText = "Saving..."

      nTeeSize = MemberSize

      If Changes Or Me.Create Then

         Dim nCount As Integer
         Dim bContinue As Boolean

         ' With confirmations on, each group with no members is counted and one Yes/No prompt
         ' covers them all.
         If ConfirmationsValue Then
            ' Check to see if there are empty groups
            Dim nEmpty As Integer

            For Each objGroupCacheItem In objGroupCache
               If objGroupCacheItem.IsEmpty Then
                  nEmpty += 1
               End If
            Next

            bContinue = (nEmpty = 0)
            If Not bContinue Then
               bContinue = (MessageBox.Show(nEmpty & " Pairing " & "Group(s) do not contain members." & "  " & "Would you like to continue?", "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)
            End If
         Else
            bContinue = True
         End If
         If bContinue Then
            Dim nMethod As TPPPairingMethod

            SetWaitCursor(True)

            SetProgressBar(cText, 0)

            If Style <> TPPPairingTypes.Match Then
               nMethod = CGroupStatistics.FromGroupingTypeToPairing(GetShowStatistic)

               ' A new pairing takes its method from the shown statistic and its size; an existing
               ' one only has its size updated, and only when it changed.
               If Create Then
                  m_objPairing.Method = nMethod
                  m_objPairing.Size = nTeeSize
                  m_objPairing.Update()
               Else
                  If m_objPairing.Size <> nTeeSize Then
                     m_objPairing.Size = nTeeSize
                     m_objPairing.Update()
                  End If
               End If
            End If

            ' The wave is updated only if one of its five timing settings differs from the working
            ' copy.
            With m_objWave
               If .StartTee <> m_nTee OrElse _
                  .StartTime <> m_dtTime OrElse _
                  .Interval1 <> m_nInterval1 OrElse _
                  .Interval2 <> m_nInterval2 OrElse _
                  .StartersTime <> m_nStartersTime Then

                  .StartTee = m_nTee
                  .StartTime = m_dtTime
                  .Interval1 = m_nInterval1
                  .Interval2 = m_nInterval2
                  .StartersTime = m_nStartersTime

                  .Update()
               End If
            End With

            ' Delete all the pairings groups that were removed...
            objPairingGroups = m_objWave.Groups

            nRowCache = 0
            ' Store the counts so that the value does not change in loop below.
            nCount = objPairingGroups.Count
            nRowUser = 0
            ' The index advances only when a group is kept, because RemoveAt shifts later groups
            ' down. For example, with three stored groups where the second is gone from the cache:
            ' index 0 kept, index 1 removed, the third now at index 1 kept. Progress covers 0 to
            ' 40 percent over the original count.
            While nRowCache < objPairingGroups.Count
               objPairingGroup = objPairingGroups(nRowCache)

               objGroupCacheItem = objGroupCache.Find(objPairingGroup.PairingGroupID)

               If objGroupCacheItem Is Nothing Then
                  objPairingGroups.RemoveAt(nRowCache)
               Else
                  nRowCache += 1
               End If

               objPairingGroup = Nothing
               nRowUser += 1
               SetProgressBar(cText, CInt(40 * nRowUser / nCount))
            End While

            ' Now, go through the size of the group cache, populating the values back in.
            nGroupCount = objGroupCache.Count
            ' Cycle through the number of groups that exist in memory right now.
            For nRowCache = 0 To nGroupCount - 1

               ' Pick up the group from the group cache and either load the values into the
               ' existing pairings group record or create a new group...
               objGroupCacheItem = objGroupCache(nRowCache)

               ' Do we have a pairing group for this group?...
               objPairingGroup = objGroupCacheItem.PairingGroup

               ' Groups with no stored record get one, numbered by their cache position plus one,
               ' and the cache item is linked to it so a later save updates instead of adding
               ' again.
               If objPairingGroup Is Nothing Then
                  ' Create a new group
                  objPairingGroup = objPairingGroups.Add(objGroupCacheItem.Tee, nRowCache + 1, objGroupCacheItem.Time, objGroupCacheItem.SubTee, Nothing)
                  objGroupCacheItem.PairingGroup = objPairingGroup
               Else
                  ' Check to see if any values change
                  If objPairingGroup.GroupNumber <> (nRowCache + 1) OrElse _
                     objPairingGroup.Time <> objGroupCacheItem.Time OrElse _
                     objPairingGroup.Tee <> objGroupCacheItem.Tee OrElse _
                     String.Compare(objGroupCacheItem.SubTee, objPairingGroup.SubTee, True) <> 0 Then
                     ' If so, then update the record.
                     With objPairingGroup
                        .GroupNumber = nRowCache + 1
                        .Tee = objGroupCacheItem.Tee
                        .SubTee = objGroupCacheItem.SubTee
                        .Time = objGroupCacheItem.Time
                        .Update()
                     End With
                  End If

               End If

               ' Next, deal with the assignment of the members.
               objMembers = objGroupCacheItem.Members
               ' A group with no members has all stored members cleared.
               If objMembers.Count = 0 Then
                  ' In this case, we remove all the members
                  objPairingGroup.Members().Clear()
               Else
                  nCount = objMembers.Count
                  ' Every member ID goes into the array in slot order; only IDs above -1 in player
                  ' pairings have their caddie request checked.
                  ReDim objPlayerIDs(nCount - 1)
                  For nRowUser = 0 To nCount - 1
                     objPlayerIDs(nRowUser) = objMembers.ID(nRowUser)
                     If objPlayerIDs(nRowUser) > -1 AndAlso Style = TPPPairingTypes.Players Then
                        Dim nCaddie As TPPCaddieRequest
                        nCaddie = CType(m_objCartHash(objPlayerIDs(nRowUser)), TPPCaddieRequest)
                        objPlayer = CType(objMembers.Item(nRowUser), CTournamentPlayer)
                        objRound = m_objPlayerRounds.Find(objPlayer.TournamentPlayerID, TPPTournamentPlayerRoundFind.TournamentPlayerID)
                        ' Only player rounds whose request differs from the hash are written.
                        If objRound.CaddieRequest <> nCaddie Then
                           objRound.CaddieRequest = nCaddie
                           objRound.Update()
                        End If
                     End If
                  Next
                  objPairingGroup.SetAllMembers(objPlayerIDs)

               End If

               ' Group writing fills the progress bar from 40 to 100 percent.
               SetProgressBar(cText, 40 + CInt(60 * (nRowCache + 1) / nGroupCount))
            Next

            SetProgressBar(Nothing, 0)

            ' Remembered so the form opens on this pairing next time.
            PairingIDLastUsed = m_objPairing.PairingID
            SetChanges(False)

            SetWaitCursor(False)
            Return True
         Else
            Return False
         End If
      End If

      PairingIDLastUsed = m_objPairing.PairingID

      Return True

   End Function

   ''' <summary>
   ''' Returns the member at column nCol of group nRow to the available grid: a new row is appended
   ''' and filled for the player or team, then that member slot in the cache group is replaced. IDs
   ''' below zero are ignored, and match pairings exit before the grid changes.
   ''' </summary>
   Private Sub InsertIntoAvailableItem(ByVal nStat As TPPGroupingTypes, ByVal objCache As CGroupCache, ByVal nID As Integer, ByVal nRow As Integer, ByVal nCol As Integer)
      If nID > -1 Then
         Dim nRowNew As Integer
         Dim objItem As Object = Nothing

         nRowNew = Me.grdAvailable.Rows.Count
         Select Case Style
            Case TPPPairingTypes.Match
               Exit Sub
            Case TPPPairingTypes.Players
               objItem = m_objPlayers.Find(nID, TPPTournamentPlayerFind.ID)
            Case TPPPairingTypes.Teams
               objItem = m_objTeams.Find(nID)
         End Select

         With Me.grdAvailable.Rows
            .Count += 1
         End With

         PopulateGridRow(nRowNew, objItem, nStat)

         With objCache(nRow)
            .Members.Replace(nCol - 1)
         End With

      End If


   End Sub

   ''' <summary>
   ''' Dropped data is either an array of IDs, where the ID at index i came from column i plus one,
   ''' or one ID with its own column. The group row is redrawn, available rows are resized and
   ''' changes are flagged.
   ''' </summary>
   Protected Overrides Sub InsertIntoAvailable(ByVal objData As CGHINDragDrop)
      Dim nStat As TPPGroupingTypes
      Dim objCache As CGroupCache
      Dim i As Integer

      nStat = GetShowStatistic()

      objCache = Cache
      If objData.IsArray Then
         Dim nIDs() As Integer

         nIDs = objData.IDs

         For i = 0 To nIDs.GetUpperBound(0)
            InsertIntoAvailableItem(nStat, objCache, nIDs(i), objData.Row, i + 1)
         Next

      Else
         InsertIntoAvailableItem(nStat, objCache, objData.ID, objData.Row, objData.Col)
      End If

      ' Re-Set up the grid...
      PopulateInfoGridRow(Me.GroupStatistics, objData.Row, objCache(objData.Row), True)
      Me.grdAvailable.AutoSizeRows()

      SetChanges(True)
   End Sub

   ''' <summary>
   ''' Changes one flag of a player's caddie request and keeps the other from the current value; for
   ''' example a current Caddie request with the cart turned on becomes CartCaddie, and both off
   ''' becomes Walk. Only the hash is changed, and Save writes it to the player round; other pairing
   ''' types are ignored.
   ''' </summary>
   Private Sub SetCartValue(ByVal nRow As Integer, ByVal nCol As Integer, ByVal bValue As Boolean, ByVal bChangeCart As Boolean)
      Dim objCacheItem As CGroupCacheItem
      Dim nID As Integer
      Dim nCaddieRequest As TPPCaddieRequest
      Dim bCaddie As Boolean
      Dim bCart As Boolean

      If Style = TPPPairingTypes.Players Then

         objCacheItem = Me.Cache(nRow)

         nID = objCacheItem.Members.ID(nCol - 1)
         nCaddieRequest = CType(m_objCartHash(nID), TPPCaddieRequest)

         If bChangeCart Then
            bCart = bValue
            bCaddie = (nCaddieRequest = TPPCaddieRequest.Caddie OrElse nCaddieRequest = TPPCaddieRequest.CartCaddie)
         Else
            bCaddie = bValue
            bCart = (nCaddieRequest = TPPCaddieRequest.Cart OrElse nCaddieRequest = TPPCaddieRequest.CartCaddie)
         End If
         Select Case True
            Case bCart And bCaddie
               nCaddieRequest = TPPCaddieRequest.CartCaddie
            Case bCart And Not bCaddie
               nCaddieRequest = TPPCaddieRequest.Cart
            Case Not bCart And bCaddie
               nCaddieRequest = TPPCaddieRequest.Caddie
            Case Else
               nCaddieRequest = TPPCaddieRequest.Walk
         End Select

         m_objCartHash(nID) = nCaddieRequest


         PopulateInfoGridItem(GroupStatistics, nRow, nCol, objCacheItem.Members(nCol - 1))

         SetChanges(True)

      End If

   End Sub

   ''' <summary>
   ''' Opens the time and tee dialog on the group itself with the course's hole names; on OK the row
   ''' is redrawn from the same cache item and changes are flagged.
   ''' </summary>
   Protected Overrides Sub RenameItem(ByVal nRow As Integer)

      Dim frmTimeTee As frmPairingManagementTimeTee
      Dim objGroupCache As CGroupCache
      Dim objGroupCacheItem As CGroupCacheItem
      objGroupCache = Me.Cache
      objGroupCacheItem = objGroupCache(nRow)

      frmTimeTee = New frmPairingManagementTimeTee(objGroupCacheItem, m_objHoleNames)
      If SetupModalDialog(frmTimeTee, True) = DialogResult.OK Then
         PopulateInfoGridRow(Me.GroupStatistics, nRow, objGroupCacheItem, True)
         SetChanges(True)
      End If
   End Sub

   ''' <summary>
   ''' After a Yes, names every group "Team " plus its position plus one, in cache order.
   ''' </summary>
   Private Sub AssignDefaultNames()
      Dim bOK As Boolean
      Dim objString As New System.Text.StringBuilder
      With objString
         .Append("This will rename your teams using the following format:")
         .Append(vbCrLf)
         .Append(vbCrLf)
         .Append("Team 1, Team 2, ...")
         .Append(vbCrLf)
         .Append(vbCrLf)
         .Append("Would you like to continue?")
      End With

      bOK = (MessageBox.Show(objString.ToString, "Tournament Pairing Program", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes)

      If bOK Then
         Dim nRows As Integer
         Dim objGroupCache As CGroupCache
         Dim i As Integer

         objGroupCache = Me.Cache
         nRows = objGroupCache.Count

         For i = 0 To nRows - 1
            objGroupCache(i).Name = "Team " & (i + 1)
         Next

         PopulateInfoGrid()
         SetChanges(True)

      End If
   End Sub

   ''' <summary>
   ''' Undo reloads the whole pairing from stored data, dropping every unsaved edit in the cache and
   ''' the cart hash.
   ''' </summary>
   Private Sub frmPairingManagement_Undo(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Undo
      SetupPairing()
   End Sub

   ''' <summary>
   ''' Keeps the member column count at the grid's column count minus the label column.
   ''' </summary>
   Private Sub grdInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
      AdjustInfoGrid(Me.grdInfo.Cols.Count - 1, False)
   End Sub

   ''' <summary>
   ''' Match pairings cannot change group size or take items from the available grid; the size label
   ''' names what a group holds.
   ''' </summary>
   Private Sub frmPairingManagement_StyleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.StyleChanged
      Dim bEnabled As Boolean


      bEnabled = (Style <> TPPPairingTypes.Match)

      Me.lblSize.Enabled = bEnabled
      Me.txtSize.Enabled = bEnabled
      Me.cmdApplySize.Enabled = bEnabled
      Me.grdAvailable.Enabled = bEnabled

      Select Case Style
         Case TPPPairingTypes.Match
            Me.lblSize.Text = "Matches per Group:"

         Case TPPPairingTypes.Players
            Me.lblSize.Text = "Players per Group:"

         Case TPPPairingTypes.Teams
            Me.lblSize.Text = "Teams per Group:"

      End Select
   End Sub

   ''' <summary>
   ''' Ignored while loading. A different pairing is loaded only if PromptChanges allows it;
   ''' otherwise the selector is set back, and any event that raises finds the IDs equal and does
   ''' nothing.
   ''' </summary>
   Private Sub psSelect_PairingChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles psSelect.PairingChanged
      If Not Loading Then
         If m_objPairing Is Nothing OrElse m_objPairing.PairingID <> (Me.psSelect.Pairing.PairingID) Then
            If PromptChanges() Then
               m_objPairing = Me.psSelect.Pairing
               SetupPairing()
            Else
               Me.psSelect.Pairing = m_objPairing
            End If
         End If
      End If
   End Sub
   ''' <summary>
   ''' Same pattern as the pairing handler: reload the chosen wave after PromptChanges allows it, or
   ''' put the selector back on the current wave.
   ''' </summary>
   Private Sub psSelect_WaveChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles psSelect.WaveChanged
      If Not Loading Then
         ' Wave is being changed
         If m_objWave Is Nothing OrElse m_objWave.Wave <> Me.psSelect.WaveNumber Then
            If PromptChanges() Then
               m_objWave = m_objPairing.Waves.Find(Me.psSelect.WaveNumber, TPPPairingWaveFind.Wave)
               SetupWave()
            Else
               Me.psSelect.WaveNumber = m_objWave.Wave
            End If
         End If
      End If
   End Sub

   ''' <summary>
   ''' Confirmations control the empty-group prompt in Save.
   ''' </summary>
   Private Sub mnuRCConfirm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCConfirm.Click
      Me.ConfirmationsValue = Not Me.ConfirmationsValue
      Me.mnuRCConfirm.Checked = Me.ConfirmationsValue
   End Sub

   ''' <summary>
   ''' Inserts a group at the current row; with auto-adjust on, times are recomputed for the whole
   ''' cache with the current row as the shotgun reference.
   ''' </summary>
   Private Sub mnuRCInsert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCInsert.Click
      InsertItem(grdInfo.Row)
      If m_bAutoAdjustTimes Then
         ReassignTeeTimes(grdInfo.Row, m_nTee, -1, -1, 1)
         PopulateInfoGrid()
      End If
   End Sub

   ''' <summary>
   ''' Appends a group, then recomputes times the same way as insert when auto-adjust is on.
   ''' </summary>
   Private Sub mnuRCAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCAdd.Click
      InsertItem()
      If m_bAutoAdjustTimes Then
         ReassignTeeTimes(grdInfo.Row, m_nTee, -1, -1, 1)
         PopulateInfoGrid()
      End If
   End Sub

   ''' <summary>
   ''' With auto-adjust on, each group after the selected one first takes the tee, time, sub-tee and
   ''' group number of the group before it, so removing the row leaves no gap; for example groups at
   ''' 8:00, 8:10 and 8:20 with 8:10 deleted leave 8:00 and 8:10.
   ''' </summary>
   Private Sub mnuRCDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCDelete.Click

      If m_bAutoAdjustTimes Then
         Dim nIndex As Integer
         Dim objCache As CGroupCacheItem
         Dim objPrevious As CGroupCacheItem
         For nIndex = Me.Cache.Count - 1 To Me.grdInfo.Row + 1 Step -1
            objCache = Me.Cache(nIndex)
            objPrevious = Me.Cache(nIndex - 1)
            objCache.Tee = objPrevious.Tee
            objCache.Time = objPrevious.Time
            objCache.SubTee = objPrevious.SubTee
            objCache.GroupNumber = objPrevious.GroupNumber
         Next
      End If

      DeleteItem(grdInfo.Row)

      If m_bAutoAdjustTimes Then
         PopulateInfoGrid()
      End If

   End Sub

   ''' <summary>
   ''' Toggles the show-statistic setting and its check mark.
   ''' </summary>
   Private Sub mnuRCSort_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCSort.Click
      Me.ShowStatisticValue = Not Me.ShowStatisticValue
      Me.mnuRCSort.Checked = Me.ShowStatisticValue
   End Sub

   Private Sub mnuRCHonors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCHonors.Click
      AssignHonors()
   End Sub

   Private Sub mnuRCLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCLeft.Click
      MoveLeftRight(Me.grdInfo.Row, Me.grdInfo.Col, True)
   End Sub

   Private Sub mnuRCRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCRight.Click
      MoveLeftRight(Me.grdInfo.Row, Me.grdInfo.Col, False)
   End Sub

   Private Sub mnuRCDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCDown.Click
      MoveDown(Me.grdInfo.Row, Me.grdInfo.Col)
   End Sub
   Private Sub mnuRCUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCUp.Click
      MoveUp(Me.grdInfo.Row, Me.grdInfo.Col)
   End Sub


   ''' <summary>
   ''' Toggles the time-and-tee sort, stores it as a global preference, and re-sorts and redraws at
   ''' once.
   ''' </summary>
   Private Sub mnuRCSortTimeTee_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCSortTimeTee.Click
      m_bSortTimeTee = Not m_bSortTimeTee
      Me.mnuRCSortTimeTee.Checked = m_bSortTimeTee
      PreferenceGlobal(TPPGlobalBooleanPreferences.PairingSortTimeTee, False) = m_bSortTimeTee

      SortCacheByTeeTime()
      PopulateInfoGrid()
   End Sub

   ''' <summary>
   ''' Only stored; it takes effect on the next insert, add or delete.
   ''' </summary>
   Private Sub mnuRCAutoAdjust_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCAutoAdjust.Click
      m_bAutoAdjustTimes = Not m_bAutoAdjustTimes
      Me.mnuRCAutoAdjust.Checked = m_bAutoAdjustTimes
      PreferenceGlobal(TPPGlobalBooleanPreferences.PairingAutoAdjustTimes, False) = m_bAutoAdjustTimes
   End Sub

   Private Sub mnuRCReassign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCReassign.Click
      RenameItem(grdInfo.Row)
   End Sub
   ''' <summary>
   ''' Recomputes times for every group; with -1 as reference, shotgun sub-tees are left as they
   ''' are.
   ''' </summary>
   Private Sub mnuRCReassignAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCReassignAll.Click
      ReassignTeeTimes(-1, m_nTee, -1, -1, 1)
      PopulateInfoGrid()
   End Sub

   Private Sub mnuRCAdjust_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCAdjust.Click
      AdjustStartingTimes(Me.grdInfo.Row)
   End Sub

   ''' <summary>
   ''' The check mark shows the current state, so its opposite is the new value; the caddie handler
   ''' below works the same way.
   ''' </summary>
   Private Sub mnuRCCart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCCart.Click
      SetCartValue(Me.grdInfo.Row, Me.grdInfo.Col, Not Me.mnuRCCart.Checked, True)

   End Sub

   Private Sub mnuRCCaddie_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCCaddie.Click
      SetCartValue(Me.grdInfo.Row, Me.grdInfo.Col, Not Me.mnuRCCaddie.Checked, False)
   End Sub

   Private Sub mnuRCAddGroups_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCAddGroups.Click
      AddExtraGroups(Me.grdAvailable.Rows.Count - Me.grdAvailable.Rows.Fixed, Me.MemberSize)
      PopulateInfoGrid()
      SetChanges(True)
   End Sub

   ''' <summary>
   ''' Cart and caddie items show only for player pairings when the cursor is on a member column
   ''' whose ID is above -1, checked from the player's hash entry. Group editing items are hidden
   ''' for match pairings, and the add-groups caption names players or teams.
   ''' </summary>
   Private Sub mnuRC_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRC.Popup
      Dim bValid As Boolean
      Dim nID As Integer

      bValid = (Me.Style = TPPPairingTypes.Players)

      If bValid Then
         bValid = Me.grdInfo.Col >= Me.grdInfo.Cols.Fixed
      End If

      If bValid Then
         Dim objCacheItem As CGroupCacheItem
         objCacheItem = Me.Cache(Me.grdInfo.Row)
         nID = objCacheItem.Members.ID(Me.grdInfo.Col - 1)
         bValid = (nID > -1)
      End If

      Me.mnuRCCart.Visible = bValid
      Me.mnuRCCaddie.Visible = bValid
      Me.mnuRCSep5.Visible = bValid

      If bValid Then
         Dim nCaddieRequest As TPPCaddieRequest

         nCaddieRequest = CType(m_objCartHash(nID), TPPCaddieRequest)

         Me.mnuRCCart.Checked = (nCaddieRequest = TPPCaddieRequest.Cart OrElse nCaddieRequest = TPPCaddieRequest.CartCaddie)
         Me.mnuRCCaddie.Checked = (nCaddieRequest = TPPCaddieRequest.Caddie OrElse nCaddieRequest = TPPCaddieRequest.CartCaddie)
      End If

      bValid = (Me.Style = TPPPairingTypes.Match)

      Me.mnuRCAddGroups.Visible = Not bValid
      Me.mnuRCSep1.Visible = Not bValid
      Me.mnuRCInsert.Visible = Not bValid
      Me.mnuRCAdd.Visible = Not bValid
      Me.mnuRCHonors.Visible = Not bValid
      Me.mnuRCDelete.Visible = Not bValid
      Me.mnuRCSep3.Visible = Not bValid
      Me.mnuRCAutoAdjust.Visible = Not bValid

      If Not bValid Then
         Me.mnuRCAddGroups.Text = "Add Pairing Groups for Available "
         Select Case Me.Style
            Case TPPPairingTypes.Players
               Me.mnuRCAddGroups.Text &= "Players"
            Case TPPPairingTypes.Teams
               Me.mnuRCAddGroups.Text &= "Teams"
         End Select
      End If

   End Sub

   ''' <summary>
   ''' Opens the copy dialog for this pairing; on OK the selector is refilled so the new pairing is
   ''' in its list before it is selected.
   ''' </summary>
   Private Sub cmdRound_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRound.Click

      Dim frmCopy As frmPairingManagementCopy
      Dim objResult As DialogResult

      frmCopy = New frmPairingManagementCopy(m_objPairing, m_objPairings)

      objResult = GARMEREX.Infrastructure.Utilities.Forms.SetupModalDialog(frmCopy, False, Me)
      Application.DoEvents()
      If objResult = DialogResult.OK Then
         Dim objNewPairing As CPairing

         objNewPairing = frmCopy.PairingNew

         Me.psSelect.SetupControl(m_objPairings, ctlPairingSelection.RoundTypes.All, False)

         Me.psSelect.Pairing = objNewPairing

      End If

      frmCopy.Dispose()
      frmCopy.Close()
      frmCopy = Nothing

   End Sub

   Private Sub mnuRCAdjust_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRCAdjust.Disposed

   End Sub
End Class
