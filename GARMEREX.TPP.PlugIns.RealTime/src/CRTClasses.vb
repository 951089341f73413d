' Defines the sort comparers and data containers for real-time pairing and stroke results. Each
' comparer is an IComparer whose public Sort field picks a chain of tie-breakers, and every chain
' ends with the record ID so that records with different IDs never compare equal. The collection
' classes wrap the GARMEREX base collection: Add builds a result record, fills its fields from the
' arguments, and stores it under a key; Item and Find cast what the base collection returns back
' to the typed record. A pairing result ties one tournament round to the collection of per-player
' pairing records for that round.
Option Strict On
Option Explicit On

''' <summary>
''' Orders pairing records either by course, time and tee, by tee and time, or by full name. Sort
''' can be changed between sorts because Compare reads it on every call.
''' </summary>
Friend Class CRealTimePairingRoundResultsSort
   Implements System.Collections.IComparer

#Region " Data "
   Enum SortMethod
      TimeTee
      TeeTime
      Alpha
   End Enum

   ''' <summary>
   ''' Selects the tie-breaker chain used by Compare. It is public, so a caller may change it after
   ''' construction.
   ''' </summary>
   Public Sort As SortMethod
#End Region

#Region " Interface "
   Sub New(ByVal nSort As SortMethod)
      Sort = nSort
      Return
   End Sub

   '' Numeric compare.
   Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
    Implements System.Collections.IComparer.Compare
      ' Both arguments must be CRealTimePairingRoundResult instances. Any other type makes CType
      ' throw, and Nothing fails on the first member access.
      Dim iReturn As Integer
      Dim b As CRealTimePairingRoundResult = CType(x, CRealTimePairingRoundResult)
      Dim c As CRealTimePairingRoundResult = CType(y, CRealTimePairingRoundResult)

      Select Case Sort
         Case SortMethod.TimeTee
            ' Sorts by course name first, so each course's tee sheet stays together. Within a
            ' course the order is by tee time, tee, tee label and position.
            iReturn = b.CourseObject.FullName.CompareTo(c.CourseObject.FullName)
            If iReturn = 0 Then iReturn = b.TeeTime.CompareTo(c.TeeTime)
            If iReturn = 0 Then iReturn = b.Tee.CompareTo(c.Tee)
            If iReturn = 0 Then iReturn = b.TeeDisplay.CompareTo(c.TeeDisplay)
            If iReturn = 0 Then iReturn = b.Position.CompareTo(c.Position)
         Case SortMethod.TeeTime
            ' iReturn is still 0 here, so the guard always passes. Tee and its label come before
            ' time, which groups every starting tee together.
            If iReturn = 0 Then iReturn = b.Tee.CompareTo(c.Tee)
            If iReturn = 0 Then iReturn = b.TeeDisplay.CompareTo(c.TeeDisplay)
            If iReturn = 0 Then iReturn = b.TeeTime.CompareTo(c.TeeTime)
            If iReturn = 0 Then iReturn = b.Position.CompareTo(c.Position)
         Case SortMethod.Alpha
            '' These first to are just safety checks.
            If (b.Fullname Is Nothing AndAlso c.Fullname Is Nothing) Then
               iReturn = 0
            ElseIf (b.Fullname Is Nothing) Then
               iReturn = 1
            ElseIf (c.Fullname Is Nothing) Then
               iReturn = -1
            Else
               iReturn = b.Fullname.CompareTo(c.Fullname)
            End If
      End Select

      ' The final tie-break on ID gives a stable order even when every other key is equal.
      If iReturn = 0 Then iReturn = b.ID.CompareTo(c.ID)

      Return iReturn
   End Function
#End Region

End Class

''' <summary>
''' Orders stroke-play results for leaderboards by rank, to-par, on-course rank, name or seed. Rank,
''' ToPar and OnCourseRank compare flight first.
''' </summary>
Friend Class CRealTimeStrokeResultsSort
   Implements System.Collections.IComparer

#Region " Data "
   Enum SortMethod
      Rank
      Alpha
      OnCourseRank
      ToPar
      PlayerSeed
      AlphaNoFlight
   End Enum

   Public Sort As SortMethod
#End Region

#Region " Interface "
   Sub New(ByVal nSort As SortMethod)
      Sort = nSort
      Return
   End Sub

   '' Numeric compare.
   Function Compare(ByVal x As Object, ByVal y As Object) As Integer _
   Implements System.Collections.IComparer.Compare
      Dim iReturn As Integer
      ' Both arguments must be CRealTimeStrokeResult instances. The Rank, OnCourseRank and ToPar
      ' chains also read RoundScores.Item(0), so each record needs at least one round score.
      Dim b As CRealTimeStrokeResult = CType(x, CRealTimeStrokeResult)
      Dim c As CRealTimeStrokeResult = CType(y, CRealTimeStrokeResult)

      Select Case Sort
         Case SortMethod.Rank
            iReturn = b.FlightID.CompareTo(c.FlightID)
            If iReturn = 0 Then iReturn = b.StatusSort.CompareTo(c.StatusSort)
            If iReturn = 0 AndAlso Not b.Status = TPP.Infrastructure.TPPStatus.NS Then
               ' Negating CompareTo reverses the order, so players with more rounds come first.
               ' For example, 3 rounds against 2 gives CompareTo = 1, negated to -1, and b goes
               ' first. This step runs only when b's status is not NS.
               iReturn = -b.RoundScores.Count.CompareTo(c.RoundScores.Count)
               If iReturn = 0 Then iReturn = b.Status.CompareTo(c.Status)
            End If
            ' Booleans compare False before True, so the negation puts players who have started
            ' their first round ahead of those who have not.
            If iReturn = 0 Then iReturn = -b.RoundScores.Item(0).RoundStarted.CompareTo(c.RoundScores.Item(0).RoundStarted)
            If iReturn = 0 Then iReturn = b.Position.CompareTo(c.Position)
            ' Negated, so a player on a higher hole, that is further along, ranks ahead at an
            ' equal position.
            If iReturn = 0 Then iReturn = -b.Hole.CompareTo(c.Hole)
            If iReturn = 0 Then iReturn = b.TeeTime.CompareTo(c.TeeTime)
            If iReturn = 0 Then iReturn = b.Tee.CompareTo(c.Tee)
            ' String.Compare treats Nothing as less than any string, so a missing tee label does
            ' not throw.
            If iReturn = 0 Then iReturn = System.String.Compare(b.TeeDisplay, c.TeeDisplay)
            If iReturn = 0 Then iReturn = b.PairingPosition.CompareTo(c.PairingPosition)
            ' The player-level tee time, tee and label break ties left by the pairing-level
            ' fields.
            If iReturn = 0 Then iReturn = b.TeeTimePlayer.CompareTo(c.TeeTimePlayer)
            If iReturn = 0 Then iReturn = b.TeePlayer.CompareTo(c.TeePlayer)
            If iReturn = 0 Then iReturn = System.String.Compare(b.TeeDisplayPlayer, c.TeeDisplayPlayer)
         Case SortMethod.Alpha, SortMethod.AlphaNoFlight
            '' We need to have all the players together no matter how the score
            '' is sorted by flight so we keep flight at 0,
            '' If not then a player that is A flight players will be together
            '' but A flight players will not be with B flight players.
            If Sort = SortMethod.AlphaNoFlight Then
               iReturn = 0
            Else
               iReturn = b.FlightID.CompareTo(c.FlightID)
            End If
            ' Case-insensitive, so "smith" and "Smith" compare equal and fall through to the ID
            ' tie-break.
            If iReturn = 0 Then iReturn = System.String.Compare(b.Fullname, c.Fullname, True)
         Case SortMethod.OnCourseRank
            iReturn = b.FlightID.CompareTo(c.FlightID)
            ' Uses Status directly rather than StatusSort. PositionHouse is compared before
            ' Position.
            If iReturn = 0 Then iReturn = b.Status.CompareTo(c.Status)
            If iReturn = 0 Then iReturn = -b.RoundScores.Item(0).RoundStarted.CompareTo(c.RoundScores.Item(0).RoundStarted)
            If iReturn = 0 Then iReturn = b.PositionHouse.CompareTo(c.PositionHouse)
            If iReturn = 0 Then iReturn = b.Position.CompareTo(c.Position)
            If iReturn = 0 Then iReturn = -b.Hole.CompareTo(c.Hole)
            If iReturn = 0 Then iReturn = b.TeeTime.CompareTo(c.TeeTime)
            If iReturn = 0 Then iReturn = b.Tee.CompareTo(c.Tee)
            If iReturn = 0 Then iReturn = System.String.Compare(b.TeeDisplay, c.TeeDisplay)
            If iReturn = 0 Then iReturn = b.PairingPosition.CompareTo(c.PairingPosition)
            If iReturn = 0 Then iReturn = b.TeeTimePlayer.CompareTo(c.TeeTimePlayer)
            If iReturn = 0 Then iReturn = b.TeePlayer.CompareTo(c.TeePlayer)
            If iReturn = 0 Then iReturn = System.String.Compare(b.TeeDisplayPlayer, c.TeeDisplayPlayer)
         Case SortMethod.ToPar
            iReturn = b.FlightID.CompareTo(c.FlightID)
            If iReturn = 0 Then iReturn = b.StatusSort.CompareTo(c.StatusSort)
            If iReturn = 0 AndAlso Not b.Status = TPP.Infrastructure.TPPStatus.NS Then
               iReturn = -b.RoundScores.Count.CompareTo(c.RoundScores.Count)
               If iReturn = 0 Then iReturn = b.Status.CompareTo(c.Status)
            End If
            If iReturn = 0 Then iReturn = -b.RoundScores.Item(0).RoundStarted.CompareTo(c.RoundScores.Item(0).RoundStarted)
            ' Same chain as Rank, except TotalToPar replaces Position, so a lower score to par
            ' ranks higher.
            If iReturn = 0 Then iReturn = b.TotalToPar.CompareTo(c.TotalToPar)
            If iReturn = 0 Then iReturn = -b.Hole.CompareTo(c.Hole)
            If iReturn = 0 Then iReturn = b.TeeTime.CompareTo(c.TeeTime)
            If iReturn = 0 Then iReturn = b.Tee.CompareTo(c.Tee)
            If iReturn = 0 Then iReturn = System.String.Compare(b.TeeDisplay, c.TeeDisplay)
            If iReturn = 0 Then iReturn = b.PairingPosition.CompareTo(c.PairingPosition)
            If iReturn = 0 Then iReturn = b.TeeTimePlayer.CompareTo(c.TeeTimePlayer)
            If iReturn = 0 Then iReturn = b.TeePlayer.CompareTo(c.TeePlayer)
            If iReturn = 0 Then iReturn = System.String.Compare(b.TeeDisplayPlayer, c.TeeDisplayPlayer)
         Case SortMethod.PlayerSeed
            ' Seed only, then ID; flight is ignored.
            iReturn = b.Seed.CompareTo(c.Seed)
      End Select

      If iReturn = 0 Then iReturn = b.ID.CompareTo(c.ID)
      Return iReturn
   End Function
#End Region

End Class

#Region " == Data Containers =="
''===================================================================================================
'' CRealTimePairingResults
''===================================================================================================

Friend Class CRealTimePairingResults
   Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection

#Region " Public Methods "
   ''' <summary>
   ''' Stores the round's pairing records under the round number as the key, so the round number
   ''' should be unique within the collection. objRound must not be Nothing.
   ''' </summary>
   Public Function Add(ByVal objRound As BusinessLayer.CTournamentRound, ByVal objRoundResults As CRealTimePairingRoundResults) As CRealTimePairingResult
      Dim objResult As New CRealTimePairingResult
      With objResult
         .Round = objRound
         .Results = objRoundResults
      End With
      MyBase.Add(CObj(objResult), objRound.Round)
      Return objResult
   End Function
#End Region

#Region " Public Properties "
   ''' <summary>
   ''' Index is passed as given to the base collection; the returned object is cast to the pairing
   ''' result type.
   ''' </summary>
   Default ReadOnly Property Item(ByVal Index As Integer) As CRealTimePairingResult
      Get
         Item = CType(MyBase.Item(Index), CRealTimePairingResult)
      End Get
   End Property
#End Region

#Region " Public Methods "
   ''' <summary>
   ''' Passes ID to the base collection's Find and casts what it returns.
   ''' </summary>
   Public Function Find(ByVal ID As Integer) As CRealTimePairingResult
      Find = CType(MyBase.Find(ID), CRealTimePairingResult)
   End Function
#End Region

End Class
Friend Class CRealTimePairingResult
   Public Round As BusinessLayer.CTournamentRound
   Public Results As CRealTimePairingRoundResults
End Class

Friend Class CRealTimePairingRoundResults
   Inherits GARMEREX.Infrastructure.Utilities.GARMEREXCollection

#Region " Public Methods "
   ''' <summary>
   ''' Keys the new record by ID. LastName and Fullname are copied from objPlayer, which must not be
   ''' Nothing, while the Name argument is stored separately. szName becomes HoleName.
   ''' </summary>
   Public Function Add(ByVal ID As Integer, ByVal objPlayer As BusinessLayer.CTournamentPlayer, ByVal Name As String, ByVal Detail As String, ByVal objCourse As BusinessLayer.CCourse, ByVal TeeTime As DateTime, ByVal Tee As Integer, ByVal szName As String, ByVal TeeDisplay As String, ByVal Position As Integer, ByVal TeamObject As BusinessLayer.CTeam) As GARMEREX.TPP.PlugIns.RealTime.CRealTimePairingRoundResult
      Dim objResult As New CRealTimePairingRoundResult
      With objResult
         .ID = ID
         .Name = Name
         .Detail = Detail
         .CourseObject = objCourse
         .TeeTime = TeeTime
         .TeeDisplay = TeeDisplay
         .Tee = Tee
         .HoleName = szName
         .Position = Position
         .TeamObject = TeamObject
         .LastName = objPlayer.LastName
         .Fullname = objPlayer.NameFull
      End With
      ' The record is added after all its fields are set, so the stored object is complete.
      MyBase.Add(CObj(objResult), ID)
      Return objResult
   End Function
#End Region

#Region " Public Properties "
   Default ReadOnly Property Item(ByVal Index As Integer) As CRealTimePairingRoundResult
      Get
         Item = CType(MyBase.Item(Index), CRealTimePairingRoundResult)
      End Get
   End Property
#End Region

#Region " Public Methods "
   Public Function Find(ByVal ID As Integer) As CRealTimePairingRoundResult
      Find = CType(MyBase.Find(ID), CRealTimePairingRoundResult)
   End Function
#End Region

End Class
Friend Class CRealTimePairingRoundResult
   Public ID As Integer
   Public Name, LastName, Fullname, Detail, TotalDisplay, TotalToParDisplay, TodayToParDisplay As String
   Public Position, TodayToPar, TotalToPar, Total, Round, Tee As Integer
   Public HoleName As String
   Public TeeTime As System.DateTime
   Public TeeDisplay As String
   Public CourseObject As BusinessLayer.CCourse
   Public TeamObject As BusinessLayer.CTeam
   Public FlightObject As BusinessLayer.CFlight

#Region " Public Methods "
   Public Function CourseShortName() As String
      ' Passes the course object to the shared helper that builds the short name.
      Return modTPPRealTimeFunctions.GenericGetCourseShortName(CourseObject)
   End Function
#End Region

End Class

#End Region
