' Models team membership and per-round handicap data for team groups. CTeamMember holds one
' player's place on a team and reads and writes it through stored procedures, checking uniqueness
' before each save. CTeamMemberRound carries one member's handicap index, total differential and
' course handicap for one tournament round. It keeps plain IDs and resolves the related team,
' group, round and member objects lazily, each through the one before it. CTeamGroupTieBreakRanges
' binds the inherited tie-break range list to a team group, in the same way the team group round
' list does.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' One player on a team, with a position and a captain flag; the database row ID is kept in m_nID.
''' </summary>
Public Class CTeamMember
	Implements IDisposable

	Private m_nPosition As Integer
	Private m_nID As Integer
	Private m_bCaptain As Boolean
	Private m_objTournamentPlayer As CTournamentPlayer
	Private m_objTeam As CTeam

	Friend Sub SetTeam(ByVal obj As CTeam)
		m_objTeam = obj
	End Sub

	Public Function Team() As CTeam
		Return (m_objTeam)
	End Function

	#Region " R/O Properties "
	''' <summary>
	''' Friend read/write access to the same field that TeamMemberID exposes read-only.
	''' </summary>
	Friend Property ID() As Integer
		Get
			Return (m_nID)
		End Get
		Set(ByVal Value As Integer)
			m_nID = Value
		End Set
	End Property

	Public ReadOnly Property TeamMemberID() As Integer
		Get
			Return (m_nID)
		End Get
	End Property
	#End Region

	Public Property Captain() As Boolean
		Get
			Return (m_bCaptain)
		End Get
		Set(ByVal Value As Boolean)
			m_bCaptain = Value
		End Set
	End Property

	Public Property Position() As Integer
		Get
			Return (m_nPosition)
		End Get
		Set(ByVal Value As Integer)
			m_nPosition = Value
		End Set
	End Property

	Public Property Member() As CTournamentPlayer
		Get
			Return (m_objTournamentPlayer)
		End Get
		Set(ByVal Value As CTournamentPlayer)
			m_objTournamentPlayer = Value
		End Set
	End Property

	Public Function CourseHandicapRange() As String
		Try
			Dim objCommand As New SqlCommand("TeamMemberCourseHandicapRange")
			Dim szRange As String
			With objCommand
				With .Parameters
					.Add("@nTeamMemberID", m_nID)
					.Add("@szCH", SqlDbType.VarChar, 20)
					.Item("@szCH").Direction = ParameterDirection.InputOutput
				End With
				Try
					TPPDatabase.ExecuteStoredProc(objCommand)

					szRange = SQLServer.NullToValue(objCommand.Parameters("@szCH").Value, "NH").ToString()
					szRange = szRange.Replace(" to ", "/")

					Return (szRange)
				Catch e As Exception
					Throw New TPPBusinessLayerException(e)
				Finally
					.Dispose()
				End Try
			End With
		Catch e As Exception
			Throw New TPPBusinessLayerException(e)
		End Try
	End Function

	''' <summary>
	''' Asks TeamMemberCourseHandicap for this member's course handicap in the given round;
	''' objTournamentRound must not be Nothing.
	''' </summary>
	Public Function CourseHandicap(ByVal objTournamentRound As CTournamentRound) As Integer
		Try
			Dim objCommand As New SqlCommand("TeamMemberCourseHandicap")
			Dim nCH As Integer
			With objCommand
				With .Parameters
					.Add("@nTeamMemberID", m_nID)
					.Add("@nTournamentRoundID", objTournamentRound.ID)
					.Add("@nCH", SqlDbType.Int)
					.Item("@nCH").Direction = ParameterDirection.InputOutput
				End With
				Try
					TPPDatabase.ExecuteStoredProc(objCommand)

					' A NULL output parameter falls back to 999, which CInt turns into the Integer
					' 999.
					nCH = CInt(SQLServer.NullToValue(objCommand.Parameters("@nCH").Value, 999D))
					Return (nCH)
				Catch e As Exception
					Throw New TPPBusinessLayerException(e)
				Finally
					.Dispose()
				End Try
			End With
		Catch e As Exception
			Throw New TPPBusinessLayerException(e)
		End Try
	End Function

	Friend Sub New(ByVal objTeam As CTeam)
		m_objTeam = objTeam
	End Sub

	Public Overloads Sub Dispose() Implements IDisposable.Dispose
		m_objTeam = Nothing
	End Sub

	''' <summary>
	''' Requires both the team and the player to be set, since their IDs are sent to
	''' TeamMemberIsUnique along with this member's ID.
	''' </summary>
	Public Function IsUnique() As Boolean
		Try
			Dim objCommand As New SqlCommand("TeamMemberIsUnique")
			Dim bUnique As Boolean
			With objCommand
				With .Parameters
					.Add("@nTeamMemberID", m_nID)
					.Add("@nTeamID", m_objTeam.ID)
					.Add("@nTournamentPlayerID", m_objTournamentPlayer.ID)
					.Add("@bUnique", SqlDbType.Bit)
					.Item("@bUnique").Direction = ParameterDirection.InputOutput
				End With
				Try
					TPPDatabase.ExecuteStoredProc(objCommand)

					bUnique = CBool(.Parameters("@bUnique").Value)
					Return (bUnique)
				Catch e As Exception
					Throw New TPPBusinessLayerException(e)
				Finally
					.Dispose()
				End Try
			End With
		Catch e As Exception
			Throw New TPPBusinessLayerException(e)
		End Try
	End Function

	''' <summary>
	''' Saves only after IsUnique confirms the player is not already placed elsewhere; otherwise it
	''' throws UniqueIndexException, which arrives wrapped. ID and position are InputOutput
	''' parameters, so after the save both hold the values the stored procedure returned, e.g. the
	''' new ID of a member saved for the first time.
	''' </summary>
	Public Overloads Sub Update()
		Try
			' make sure player is not the same player on another team
			If IsUnique() = True Then
				Dim objCommand As New SqlClient.SqlCommand("TeamMemberUpdate")
				With objCommand
					With .Parameters
						.Add("@nTeamMemberID", m_nID)
						.Add("@nTeamID", m_objTeam.ID)
						.Add("@nTournamentPlayerID", m_objTournamentPlayer.ID)
						.Add("@nPosition", m_nPosition)
						.Add("@bCaptain", m_bCaptain)
						.Item("@nTeamMemberID").Direction = ParameterDirection.InputOutput
						.Item("@nPosition").Direction = ParameterDirection.InputOutput
					End With

					Try
						TPPDatabase.ExecuteStoredProc(objCommand)

						m_nID = CInt(.Parameters("@nTeamMemberID").Value)
						m_nPosition = CInt(.Parameters("@nPosition").Value)
					Catch e As Exception
						Throw New TPPBusinessLayerException(e)
					Finally
						.Dispose()
					End Try
				End With
				objCommand = Nothing
			Else
				Throw New UniqueIndexException("TeamMember")
			End If
		Catch e As Exception
			Throw New TPPBusinessLayerException(e)
		End Try
	End Sub

	''' <summary>
	''' When no player collection is passed, it falls back to the tournament's players through
	''' Team.TeamGroup, so the team must already be set. Passing a loaded collection avoids that
	''' lookup for each member.
	''' </summary>
	Protected Friend Sub LoadValues(ByVal objPlayers As CTournamentPlayers, ByVal nID As Integer, ByVal nTournamentPlayerID As Integer, ByVal nPosition As Integer, ByVal bCaptain As Boolean)
		m_nID = nID
		m_nPosition = nPosition
		m_bCaptain = bCaptain

		If objPlayers Is Nothing = True Then
			objPlayers = Team.TeamGroup.Tournament.Players()
		End If
		m_objTournamentPlayer = objPlayers.Find(nTournamentPlayerID, TPPTournamentPlayerFind.ID)
	End Sub

	''' <summary>
	''' Sets the player object directly instead of looking it up by ID.
	''' </summary>
	Protected Friend Sub LoadValues(ByVal nID As Integer, ByVal objTournamentPlayer As CTournamentPlayer, ByVal nPosition As Integer, ByVal bCaptain As Boolean)
		m_nID = nID
		m_nPosition = nPosition
		m_bCaptain = bCaptain

		m_objTournamentPlayer = objTournamentPlayer
	End Sub

End Class

''' <summary>
''' One member's handicap figures for one tournament round. The ID fields are always kept, while the
''' object fields are filled on first use or by the Set methods, which also copy the object's ID.
''' </summary>
Public Class CTeamMemberRound
	Private m_objTeam As CTeam
	Private m_objTournamentRound As CTournamentRound
	Private m_objTeamGroup As CTeamGroup
	Private m_objTeamMember As CTeamMember
	Private m_nTeamMemberID As Integer
	Private m_nTeamGroupID As Integer
	Private m_nTeamID As Integer
	Private m_nTournamentRoundID As Integer
	Private m_nTournamentPlayerID As Integer
	Private m_decHI As Decimal
	Private m_decTD As Decimal
	Private m_nCH As Integer

	''' <summary>
	''' Resolves the team from the group's Teams by m_nTeamID on first call; returns Nothing if
	''' neither the team nor the group is known.
	''' </summary>
	Public Function Team() As CTeam
		If m_objTeam Is Nothing AndAlso m_objTeamGroup Is Nothing = False Then
			m_objTeam = m_objTeamGroup.Teams.Find(m_nTeamID)
		End If

		Return (m_objTeam)
	End Function

	Friend Sub SetTeam(ByVal Value As CTeam)
		m_objTeam = Value
		If Value Is Nothing = False Then
			m_nTeamID = Value.ID
		End If
	End Sub

	''' <summary>
	''' Goes through TeamGroup() to reach the tournament, so a round object with neither a team nor
	''' a group set makes this throw.
	''' </summary>
	Public Function TournamentRound() As CTournamentRound
		If m_objTournamentRound Is Nothing = True Then
			m_objTournamentRound = TeamGroup.Tournament.Rounds.Find(m_nTournamentRoundID, TPPTournamentRoundFind.ID)
		End If

		Return (m_objTournamentRound)
	End Function

	Friend Sub SetTournamentRound(ByVal Value As CTournamentRound)
		m_objTournamentRound = Value
		If Value Is Nothing = False Then
			m_nTournamentRoundID = Value.ID
		End If
	End Sub

	''' <summary>
	''' The group can only be derived from the team, not the other way round.
	''' </summary>
	Public Function TeamGroup() As CTeamGroup
		If m_objTeamGroup Is Nothing = True AndAlso m_objTeam Is Nothing = False Then
			m_objTeamGroup = m_objTeam.TeamGroup
		End If

		Return (m_objTeamGroup)
	End Function

	Friend Sub SetTeamGroup(ByVal Value As CTeamGroup)
		m_objTeamGroup = Value
		If Value Is Nothing = False Then
			m_nTeamGroupID = Value.ID
		End If
	End Sub

	''' <summary>
	''' Needs Team() to return a team; without one, reading Members throws.
	''' </summary>
	Public Function TeamMember() As CTeamMember
		If m_objTeamMember Is Nothing = True Then
			Dim objTeam As CTeam = Team()
			Dim objMembers As CTeamMembers = objTeam.Members
			m_objTeamMember = objMembers.Find(m_nTeamMemberID, TPPTeamMemberFind.ID)
		End If

		Return (m_objTeamMember)
	End Function

	Friend Sub SetTeamMember(ByVal Value As CTeamMember)
		m_objTeamMember = Value
		If Value Is Nothing = False Then
			m_nTeamMemberID = Value.ID
		End If
	End Sub

	''' <summary>
	''' Combines the member and round IDs, e.g. member 12 in round 3 gives "12:3".
	''' </summary>
	Public ReadOnly Property Key() As String
		Get
			Return (CStr(m_nTeamMemberID) & ":" & CStr(m_nTournamentRoundID))
		End Get
	End Property

	Public ReadOnly Property TournamentRoundID() As Integer
		Get
			Return (m_nTournamentRoundID)
		End Get
	End Property

	Public ReadOnly Property TournamentPlayerID() As Integer
		Get
			Return (m_nTournamentPlayerID)
		End Get
	End Property

	Public ReadOnly Property TeamID() As Integer
		Get
			Return (m_nTeamID)
		End Get
	End Property

	Public ReadOnly Property TeamGroupID() As Integer
		Get
			Return (m_nTeamGroupID)
		End Get
	End Property

	Public ReadOnly Property TeamMemberID() As Integer
		Get
			Return (m_nTeamMemberID)
		End Get
	End Property

	Public ReadOnly Property TotalDifferential() As Decimal
		Get
			Return (m_decTD)
		End Get
	End Property

	Public ReadOnly Property CourseHandicap() As Integer
		Get
			Return (m_nCH)
		End Get
	End Property

	Public ReadOnly Property HandicapIndex() As Decimal
		Get
			Return (m_decHI)
		End Get
	End Property

	''' <summary>
	''' The most specific argument wins: a member fills in its team and group, a team fills in its
	''' group, and a group alone sets only itself. A team passed in must have a TeamGroup, or
	''' reading its ID throws.
	''' </summary>
	Friend Sub New(Optional ByVal objTeamMember As CTeamMember = Nothing, Optional ByVal objTeam As CTeam = Nothing, Optional ByVal objTeamGroup As CTeamGroup = Nothing)
		If objTeamMember Is Nothing = True Then
			If objTeam Is Nothing = True Then
				If objTeamGroup Is Nothing = False Then
					m_objTeamGroup = objTeamGroup
					m_nTeamGroupID = m_objTeamGroup.ID
				End If
			Else
				m_objTeam = objTeam
				m_nTeamID = m_objTeam.ID
				m_objTeamGroup = m_objTeam.TeamGroup()
				m_nTeamGroupID = m_objTeamGroup.ID
			End If
		Else
			m_objTeamMember = objTeamMember
			m_nTeamMemberID = objTeamMember.ID
			m_objTeam = m_objTeamMember.Team
			m_nTeamID = m_objTeam.ID
			m_objTeamGroup = m_objTeam.TeamGroup()
			m_nTeamGroupID = m_objTeamGroup.ID
		End If
	End Sub

	Public Sub Dispose()
		m_objTeamMember = Nothing
		m_objTeam = Nothing
		m_objTeamGroup = Nothing
		m_objTournamentRound = Nothing
	End Sub

	''' <summary>
	''' Sets only the ID and number fields, leaving the object references to be resolved lazily;
	''' m_nTeamGroupID is not set here. Omitted handicap values default to 999, 9999 and 999.
	''' </summary>
	Protected Friend Sub LoadValues(ByVal nTeamMemberID As Integer, ByVal nTeamID As Integer, ByVal nTournamentRoundID As Integer, ByVal nTournamentPlayerID As Integer, Optional ByVal decHandicapIndex As Decimal = 999, Optional ByVal decTotalDifferential As Decimal = 9999, Optional ByVal nCourseHandicap As Integer = 999)
		m_nTeamMemberID = nTeamMemberID
		m_nTeamID = nTeamID
		m_nTournamentRoundID = nTournamentRoundID
		m_nTournamentPlayerID = nTournamentPlayerID
		m_nCH = nCourseHandicap
		m_decHI = decHandicapIndex
		m_decTD = decTotalDifferential
	End Sub
End Class

''' <summary>
''' Binds the inherited tie-break range list to one team group, supplying its table, stored
''' procedures and a query ordered by StartPosition.
''' </summary>
Public Class CTeamGroupTieBreakRanges
	Inherits CTieBreakRanges

	Private m_objTeamGroup As CTeamGroup

	#Region " R/O Properties "
	Protected Overrides ReadOnly Property TableName() As String
		Get
			Return ("TeamGroupTieBreakRanges")
		End Get
	End Property

	Protected Overrides ReadOnly Property IDParameterName() As String
		Get
			Return ("@nTeamGroupID")
		End Get
	End Property

	''' <summary>
	''' Yields the Integer default of 0 when no team group is set, since the Get then ends without a
	''' Return.
	''' </summary>
	Protected Overrides ReadOnly Property IDValue() As Integer
		Get
			If m_objTeamGroup Is Nothing = False Then
				Return (m_objTeamGroup.ID)
			End If
		End Get
	End Property

	Protected Overrides ReadOnly Property UpdateStoredProcedure() As String
		Get
			Return ("TeamGroupTieBreakRangesUpdate")
		End Get
	End Property

	Protected Overrides ReadOnly Property ClearStoredProcedure() As String
		Get
			Return ("TeamGroupTieBreakRangesDelete")
		End Get
	End Property

	Protected Overrides ReadOnly Property SelectSQL() As String
		Get
			If m_objTeamGroup Is Nothing = False Then
				Return ("SELECT *" & _
						"   FROM dbo.TeamGroupTieBreakRangesList(" & CStr(m_objTeamGroup.ID) & ", 0)" & _
						" ORDER BY StartPosition")
			End If
		End Get
	End Property
	#End Region

	''' <summary>
	''' The field is set before Load because SelectSQL and IDValue depend on it.
	''' </summary>
	Friend Sub New(ByVal objTeamGroup As CTeamGroup)
		m_objTeamGroup = objTeamGroup
		Load()
	End Sub
End Class
