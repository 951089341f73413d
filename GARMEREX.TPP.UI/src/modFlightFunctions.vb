' Stores per-tournament flight-group settings and offers helpers that name flight groups and
' flights and fill the flight-method combo. Each property builds a TPPPreferences query from the
' current g_objTournament's ID, the "FlightGroup" category, a setting name and a sub-key. On read
' it returns the first match or a fixed default; on write it edits the first match or adds one,
' then calls Update. g_objTournament must therefore be set before any property is touched. The
' naming helpers look names up with Find and either count upward or move a clashing flight aside
' until the wanted name is free.
Imports GARMEREX.TPP.BusinessLayer
Imports GARMEREX.TPP.Infrastructure

Module modFlightFunctions
#Region "Private Constants"

   Private Const mc_szFlightGroupDefault As String = "FlightGroup"
   Private Const mc_szFlightGroupID As String = "FlightGroupID"
   Private Const mc_szFlightGroupDistributeSize As String = "FlightGroupDistributeSize"
   Private Const mc_szFlightNamePrefix As String = "Flight "
   Private Const mc_szFlightGroupTeamDefaultName As String = "FlightsOfTeams"
   Private Const mc_szFlightGroupPlayerDefaultName As String = "FlightsOfPlayers"
   Private Const mc_szTemporaryFlightName As String = "<<TempFlight_{0}_{1}>>"

#End Region

#Region "Public Properties"

   ''' <summary>
   ''' The sub-key is bTeams.ToString(), so team and player flight groups keep separate "True" and
   ''' "False" records; -1 comes back when no record exists.
   ''' </summary>
   Public Property FlightGroupIDLastUsed(ByVal bTeams As Boolean) As Integer
      Get
         Dim objPreferences As TPPPreferences

         objPreferences = New TPPPreferences(g_objTournament.TournamentID, 0, mc_szFlightGroupDefault, _
                                              mc_szFlightGroupID, bTeams.ToString(), False)

         If objPreferences.Count >= 1 Then
            Return objPreferences.Item(0).ValueInteger
         Else
            Return -1
         End If
      End Get
      Set(ByVal Value As Integer)
         Dim objPreferences As TPPPreferences

         objPreferences = New TPPPreferences(g_objTournament.TournamentID, 0, mc_szFlightGroupDefault, _
                                              mc_szFlightGroupID, bTeams.ToString(), False)

         ' Adds a row on first write and edits the first match after that, so repeated writes
         ' reuse one record; both paths end with Update.
         If objPreferences.Count = 0 Then
            objPreferences.Add(g_objTournament.TournamentID, 0, mc_szFlightGroupDefault, mc_szFlightGroupID, _
                               bTeams.ToString(), Nothing, Nothing, Value, 0)
         Else
            objPreferences.Item(0).ValueInteger = Value
         End If

         objPreferences.Update()
      End Set
   End Property

   ''' <summary>
   ''' Keyed by the flight group ID as text, so each flight group has its own value; 16 is returned
   ''' until one has been saved.
   ''' </summary>
   Public Property FlightGroupDistributeSize(ByVal nFlightGroupID As Integer) As Integer
      Get
         Dim objPreferences As TPPPreferences

         objPreferences = New TPPPreferences(g_objTournament.TournamentID, 0, mc_szFlightGroupDefault, _
                                              mc_szFlightGroupDistributeSize, nFlightGroupID.ToString(), False)

         If objPreferences.Count >= 1 Then
            Return objPreferences.Item(0).ValueInteger
         Else
            Return 16
         End If
      End Get
      Set(ByVal Value As Integer)
         Dim objPreferences As TPPPreferences

         objPreferences = New TPPPreferences(g_objTournament.TournamentID, 0, mc_szFlightGroupDefault, _
                                              mc_szFlightGroupDistributeSize, nFlightGroupID.ToString(), False)

         If objPreferences.Count = 0 Then
            objPreferences.Add(g_objTournament.TournamentID, 0, mc_szFlightGroupDefault, mc_szFlightGroupDistributeSize, _
                               nFlightGroupID.ToString(), Nothing, Nothing, Value, 0)
         Else
            objPreferences.Item(0).ValueInteger = Value
         End If

         objPreferences.Update()
      End Set
   End Property

   ''' <summary>
   ''' Uses gc_szAll as the sub-key, a third record under the same setting name that is kept apart
   ''' from the "True" and "False" records of the overload above.
   ''' </summary>
   Public Property FlightGroupIDLastUsed() As Integer
      Get
         Dim objPreferences As TPPPreferences

         objPreferences = New TPPPreferences(g_objTournament.TournamentID, 0, mc_szFlightGroupDefault, _
                                              mc_szFlightGroupID, gc_szAll, False)

         If objPreferences.Count >= 1 Then
            Return objPreferences.Item(0).ValueInteger
         Else
            Return -1
         End If
      End Get
      Set(ByVal Value As Integer)
         Dim objPreferences As TPPPreferences

         objPreferences = New TPPPreferences(g_objTournament.TournamentID, 0, mc_szFlightGroupDefault, _
                                              mc_szFlightGroupID, gc_szAll, False)

         If objPreferences.Count = 0 Then
            objPreferences.Add(g_objTournament.TournamentID, 0, mc_szFlightGroupDefault, mc_szFlightGroupID, _
                               gc_szAll, Nothing, Nothing, Value, 0)
         Else
            objPreferences.Item(0).ValueInteger = Value
         End If

         objPreferences.Update()
      End Set
   End Property

#End Region

#Region "Public Methods"

   ''' <summary>
   ''' Tries the bare default name first, then appends 2, 3 and so on. If "FlightsOfTeams" and
   ''' "FlightsOfTeams2" exist, it returns "FlightsOfTeams3". No name ends in 1, and the loop stops
   ''' only when Find returns Nothing.
   ''' </summary>
   Public Function FlightGroupUniqueName(ByVal m_objFlightGroups As CFlightGroups, ByVal bTeams As Boolean) As String
      Dim nIndex As Integer = 2
      Dim szDefaultName As String
      Dim szName As String

      If bTeams = True Then
         szDefaultName = mc_szFlightGroupTeamDefaultName
      Else
         szDefaultName = mc_szFlightGroupPlayerDefaultName
      End If

      szName = szDefaultName

      Do While Not m_objFlightGroups.Find(szName) Is Nothing
         szName = szDefaultName & CStr(nIndex)
         nIndex += 1
      Loop

      Return szName
   End Function

   ''' <summary>
   ''' Rebuilds the combo for a team group when objTeamGroup is set, or for players when it is
   ''' Nothing. Each item's value is the TPPFlightMethod name, while the shown text differs by mode.
   ''' </summary>
   Public Sub PopulateFlightMethodCombo(ByVal [cbo] As GARMEREX.Infrastructure.Controls.GARMEREXComboBox, ByVal objTeamGroup As CTeamGroup, Optional ByVal bIncludeRandom As Boolean = True)

      Dim szSelectedValue As String
      Dim bTeams As Boolean
      Dim bScoresExist As Boolean
      Dim bTeamSort As Boolean

      bTeams = (Not objTeamGroup Is Nothing)

      With [cbo]
         .BeginUpdate()

         ' The selection is read before Clear so it can be restored by value once the list has
         ' been rebuilt.
         szSelectedValue = .Value

         .Items.Clear()

         If bIncludeRandom = True Then
            .AddItem("Random", TPPFlightMethod.Random.ToString())
         End If

         If bTeams = True Then
            .AddItem("Team Number", TPPFlightMethod.EntryNumber.ToString())
         Else
            .AddItem("Entry Number", TPPFlightMethod.EntryNumber.ToString())
         End If

         .AddItem("Handicap Index", TPPFlightMethod.HandicapIndex.ToString())
         .AddItem("Course Handicap", TPPFlightMethod.CourseHandicap.ToString())

         ' Gross and Net sums are offered only when scores exist, checked for this team group or,
         ' with Nothing, without a group.
         If objTeamGroup Is Nothing Then
            bScoresExist = RoundsDoesScoringExist(Nothing, Nothing, Nothing)
         Else
            bScoresExist = RoundsDoesScoringExist(objTeamGroup, Nothing, Nothing)
         End If
         If bScoresExist = True Then
            .AddItem("Sum of Gross Score", TPPFlightMethod.Gross.ToString())
            .AddItem("Sum of Net Score", TPPFlightMethod.Net.ToString())
         End If

         If bTeams = True Then
            .AddItem("Low Player Index", TPPFlightMethod.LowIndex.ToString())
            .AddItem("High Player Index", TPPFlightMethod.HighIndex.ToString())
         Else
            .AddItem("Numeric Sort Sequence 1", TPPFlightMethod.SortSequence1.ToString())
            .AddItem("Numeric Sort Sequence 2", TPPFlightMethod.SortSequence2.ToString())
            .AddItem("Numeric Sort Sequence 3", TPPFlightMethod.SortSequence3.ToString())
            .AddItem("Numeric Sort Sequence 4", TPPFlightMethod.SortSequence4.ToString())

            .AddItem("Alpha Sort Sequence 1", TPPFlightMethod.SortSequenceAlpha1.ToString())
            .AddItem("Alpha Sort Sequence 2", TPPFlightMethod.SortSequenceAlpha2.ToString())

            .AddItem("Age", TPPFlightMethod.Age.ToString())

         End If

         ' A saved method that is no longer listed, such as Gross after scores are removed, leaves
         ' no selection, so the first item is chosen instead. The entry-number and both handicap
         ' items are always added, so index 0 always exists. It is Random when bIncludeRandom is
         ' True, otherwise the entry-number item.
         .Value = szSelectedValue

         If .SelectedIndex < 0 Then
            .SelectedIndex = 0
         End If

         .EndUpdate()
      End With

   End Sub

   ''' <summary>
   ''' Delegates to GenerateUniqueName with the "Flight " prefix, using the position and cache the
   ''' caller supplies.
   ''' </summary>
   Public Function GenerateUniqueFlightName(ByVal nPosition As Integer, ByVal objCache As CGroupCache) As String

      Return GenerateUniqueName(nPosition, objCache, mc_szFlightNamePrefix)

   End Function

   ''' <summary>
   ''' Returns True only when a different flight held szNewName and was renamed and saved. It
   ''' returns False when no flight has the name or the match is objExcludeFlight itself. Passing
   ''' Nothing treats any match as a clash, for example for a flight that does not exist yet.
   ''' </summary>
   Public Function SetTemporaryFlightNameIfNeeded(ByVal objFlights As CFlights, ByVal szNewName As String, ByVal objExcludeFlight As CFlight) As Boolean

      'This function determines if another flight (objAnotherFlight) currently has a 
      ' name (szNewName). If so, it renames the object flight to a temporary name 
      'so that caller can safely change the name of the current flight
      Dim objAnotherFlight As CFlight

      objAnotherFlight = objFlights.Find(szNewName)
      If Not objAnotherFlight Is Nothing Then
         If objExcludeFlight Is Nothing OrElse _
            objAnotherFlight.FlightID <> objExcludeFlight.FlightID Then
            'We have a possible name conflict - try to solve by assigning a temporary name to
            ' the other flight - which is guaranteed to be unique (since the temp name includes
            ' both the flight group and flight IDs)
            objAnotherFlight.Name = String.Format(mc_szTemporaryFlightName, _
                                        objAnotherFlight.FlightGroup.FlightGroupID, _
                                        objAnotherFlight.FlightID)
            objAnotherFlight.Update(False)
            Return True
         Else
            'This is the flight we are trying to update - don't overwrite it!
         End If
      Else
         'No other flight has that name
      End If

      Return False
   End Function

#End Region

End Module
