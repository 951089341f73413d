' Keeps a tournament's team groups as a keyed collection, with a case-insensitive name comparer
' for sorting them. The base collection drives loading: LoadDataTable fetches rows from the
' TeamGroupList function, LoadDataObject turns each row into a CTeamGroup, and TableName,
' KeyFieldName and IsUpdateRequired describe the table and key to it. New groups are saved through
' CTeamGroup.Update before being added under their ID. RemoveItem disposes a group and runs the
' TeamGroupDelete stored procedure. The tournament must be set before Load, since the query is
' built from its ID.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.TPP.Infrastructure

''' <summary>
''' IComparer for sorting team groups by name; both arguments must be CTeamGroup or the casts throw.
''' </summary>
Public Class CTeamGroupSort
	Implements IComparer

	Public Sub New()
	End Sub

	Public Overridable Function Compare( _
		ByVal x As Object, _
		ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare

		' Default to string compare.
		Dim xGroup As CTeamGroup = CType(x, CTeamGroup)
		Dim yGroup As CTeamGroup = CType(y, CTeamGroup)

		' The third argument makes the comparison ignore case, so "east" and "East" compare as
		' equal (0).
		Return (String.Compare(xGroup.Name, yGroup.Name, True))

	End Function

End Class

Public Class CTeamGroups
	Inherits GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection

	Private m_objTournament As CTournament

	''' <summary>
	''' Friend setter so only business-layer code can re-point the owning tournament.
	''' </summary>
	Friend Sub SetTournament(ByVal obj As CTournament)
		m_objTournament = obj
	End Sub

	Public Function Tournament() As CTournament
		Return (m_objTournament)
	End Function

	#Region " Implementation of GARMEREXDataCollection "
	Protected Overrides Function IsUpdateRequired(ByVal szTableName As String, ByRef dtLastLoad As Date) As Boolean
		Return (modTPPEngine.IsUpdateRequired(szTableName, dtLastLoad))
	End Function

	''' <summary>
	''' Returns Nothing when no tournament is set. Any failure from building or running the query is
	''' rethrown wrapped in TPPBusinessLayerException.
	''' </summary>
	Protected Overrides Function LoadDataTable() As DataTable
		Try
			If m_objTournament Is Nothing = False Then
				Dim szSQL As String = "SELECT *" & _
						"   FROM dbo.TeamGroupList(" & CStr(m_objTournament.ID) & ")" & _
						" ORDER BY [Name]"

				Return (TPPDatabase.PopulateDataTable(szSQL))
			End If

			Return (Nothing)
		Catch e As Exception
			Throw New TPPBusinessLayerException(e)
		End Try
	End Function

	''' <summary>
	''' Fills the team group passed in, or a new one bound to this tournament when Nothing is
	''' passed. Optional columns are checked with Contains, so a result set lacking them still loads
	''' with defaults. A missing or NULL TeamHandicapDiffLimit becomes 8, and a missing or NULL
	''' USGADiffMethodPct becomes 10.
	''' </summary>
	Protected Overrides Function LoadDataObject(ByVal objObject As Object, ByVal dr As DataRow) As Object
		Try
			Dim bApplyTeamHCPDifference As Boolean
			Dim bUSGADifferenceMethod As Boolean
			Dim nTeamHCPDifference As Integer
			Dim nUSGADifferencePercent As Integer
			Dim bApplyPctByHIRank As Boolean
			Dim eTeamMemberSort As TPPTeamMethod
			Dim bCHTenth As Boolean = False
			Dim objTeamGroup As CTeamGroup = CType(objObject, CTeamGroup)
			If objTeamGroup Is Nothing = True Then
				objTeamGroup = New CTeamGroup(m_objTournament)
			End If
			With dr.Table.Columns
				If .Contains("ApplyTeamHandicapDiff") Then
					bApplyTeamHCPDifference = Convert.ToBoolean(SQLServer.NullToValue(dr("ApplyTeamHandicapDiff"), False))
				Else
					bApplyTeamHCPDifference = False
				End If

				If .Contains("UseUSGADiffMethod") Then
					bUSGADifferenceMethod = Convert.ToBoolean(SQLServer.NullToValue(dr("UseUSGADiffMethod"), False))
				Else
					bUSGADifferenceMethod = False
				End If

				If .Contains("TeamHandicapDiffLimit") Then
					nTeamHCPDifference = Convert.ToInt32(SQLServer.NullToValue(dr("TeamHandicapDiffLimit"), 8))
				Else
					nTeamHCPDifference = 8
				End If

				If .Contains("USGADiffMethodPct") Then
					nUSGADifferencePercent = Convert.ToInt32(SQLServer.NullToValue(dr("USGADiffMethodPct"), 10))
				Else
					nUSGADifferencePercent = 10
				End If

				' A NULL is tested explicitly here rather than through NullToValue; both a missing
				' column and a NULL give False.
				If .Contains("ApplyPctByHIRank") Then
					If dr.IsNull("ApplyPctByHIRank") = True Then
						bApplyPctByHIRank = False
					Else
						bApplyPctByHIRank = Convert.ToBoolean(dr("ApplyPctByHIRank"))
					End If
				Else
					bApplyPctByHIRank = False
				End If

				' A missing column or a NULL both fall back to Manual ordering of team members.
				If .Contains("TeamMemberSort") = True Then
					If dr.IsNull("TeamMemberSort") = False Then
						eTeamMemberSort = CType(dr("TeamMemberSort"), TPPTeamMethod)
					Else
						eTeamMemberSort = TPPTeamMethod.Manual
					End If
				Else
					eTeamMemberSort = TPPTeamMethod.Manual
				End If
				' AndAlso keeps IsNull from running when the column is absent, so CHTenth stays
				' False in that case.
				If .Contains("CHTenth") = True AndAlso dr.IsNull("CHTenth") = False Then
					bCHTenth = Convert.ToBoolean(dr("CHTenth"))
				End If

			End With
			' TeamGroupID, Name, TeamSize and TeamMethod are read without NULL handling, so a NULL
			' in any of them throws and is wrapped below. Every other value gets a default through
			' NullToValue, e.g. a NULL TeamSubMethod becomes HandicapIndex and a NULL
			' FlightGroupID becomes 0. The argument order must match CTeamGroup.LoadValues
			' exactly.
			objTeamGroup.LoadValues(CInt(dr("TeamGroupID")), dr("Name").ToString, CInt(dr("TeamSize")), CType(dr("TeamMethod"), TPPTeamMethod), CType(SQLServer.NullToValue(dr("TeamSubMethod"), TPPTeamMethod.HandicapIndex), TPPTeamMethod), eTeamMemberSort, CInt(SQLServer.NullToValue(dr("ABCDRandomization"), 0)), CType(SQLServer.NullToValue(dr("GroupByGender"), False), Boolean), CBool(SQLServer.NullToValue(dr("MixedTeams"), False)), CType(SQLServer.NullToValue(dr("PlayerEntryOrder"), False), Boolean), CType(SQLServer.NullToValue(dr("MethodAsName"), False), Boolean), CType(SQLServer.NullToValue(dr("MethodOnly"), False), Boolean), CType(SQLServer.NullToValue(dr("GroupByFlight"), False), Boolean), CType(SQLServer.NullToValue(dr("ScoreType"), TPPScoreType.GrossNet), TPPScoreType), CType(SQLServer.NullToValue(dr("TieBreakMethod"), TPPTieBreakMethod.None), TPPTieBreakMethod), bApplyTeamHCPDifference, nTeamHCPDifference, bUSGADifferenceMethod, nUSGADifferencePercent, CInt(SQLServer.NullToValue(dr("FlightGroupID"), 0)), bApplyPctByHIRank, bCHTenth)
			Return (objTeamGroup)
		Catch e As Exception
			Throw New TPPBusinessLayerException(e)
		End Try
	End Function

	Protected Overrides ReadOnly Property TableName() As String
		Get
			Return ("TeamGroup")
		End Get
	End Property

	Protected Overrides ReadOnly Property KeyFieldName() As String
		Get
			Return ("TeamGroupID")
		End Get
	End Property

	Protected Overrides ReadOnly Property CollectionObject() As GARMEREX.Infrastructure.Utilities.GARMEREXDataCollection
		Get
			Return (Me)
		End Get
	End Property

	#End Region

	''' <summary>
	''' When CreateUniqueName is False, an existing group with the same name makes this throw
	''' UniqueIndexException. When it is True, objTeamGroup is still Nothing at the check, so a new
	''' group is always built. The new group starts with ID 0, optionally copies the given round
	''' list, is saved, and then added under its ID. Note that TeamHCPDifference defaults to 0 here
	''' but to 8 when loaded from a row.
	''' </summary>
	Public Function Add(ByVal GroupName As String, ByVal TeamSize As Integer, ByVal TeamMethod As TPPTeamMethod, Optional ByVal TeamSubMethod As TPPTeamMethod = TPPTeamMethod.HandicapIndex, Optional ByVal TeamMemberSort As TPPTeamMethod = TPPTeamMethod.Manual, Optional ByVal ApplyPctByHIRank As Boolean = False, Optional ByVal RoundList As CRoundList = Nothing, Optional ByVal ABCDRandomization As Integer = 0, Optional ByVal GroupByGender As Boolean = False, Optional ByVal MixedTeams As Boolean = False, Optional ByVal PlayerEntryAsOrder As Boolean = False, Optional ByVal MethodValueAsName As Boolean = False, Optional ByVal MethodOnlyPopulated As Boolean = False, Optional ByVal GroupFlights As Boolean = False, Optional ByVal ScoreType As TPPScoreType = TPPScoreType.GrossNet, Optional ByVal TieBreakMethod As TPPTieBreakMethod = TPPTieBreakMethod.None, Optional ByVal FlightGroup As CFlightGroup = Nothing, Optional ByVal ApplyTeamHCPDifference As Boolean = False, Optional ByVal TeamHCPDifference As Integer = 0, Optional ByVal USGADifferenceMethod As Boolean = False, Optional ByVal USGADifferencePercent As Integer = 10, Optional ByVal CreateUniqueName As Boolean = True) As CTeamGroup
		Try
			Dim objTeamGroup As CTeamGroup
			If CreateUniqueName = False Then
				' see if one exists
				objTeamGroup = Find(GroupName)
			End If

			If objTeamGroup Is Nothing = True Then
				objTeamGroup = New CTeamGroup(m_objTournament)
				objTeamGroup.LoadValues(0, GroupName, TeamSize, TeamMethod, TeamSubMethod, TeamMemberSort, ABCDRandomization, GroupByGender, MixedTeams, PlayerEntryAsOrder, MethodValueAsName, MethodOnlyPopulated, GroupFlights, ScoreType, TieBreakMethod, ApplyTeamHCPDifference, TeamHCPDifference, USGADifferenceMethod, USGADifferencePercent, FlightGroup, ApplyPctByHIRank, False)
				If RoundList Is Nothing = False Then
					objTeamGroup.RoundList.Copy(RoundList)
				End If
				' The collection key is read from ID after Update, so the group is saved before it
				' is added.
				objTeamGroup.Update(CreateUniqueName)

				MyBase.Add(objTeamGroup, objTeamGroup.ID)

				Return (objTeamGroup)
			Else
				objTeamGroup = Nothing
				' This is caught just below, so callers receive it wrapped in
				' TPPBusinessLayerException.
				Throw New UniqueIndexException(TableName)
			End If
		Catch e As Exception
			Throw New TPPBusinessLayerException(e)
		End Try
	End Function

	''' <summary>
	''' Attaches an already built group without touching the database, re-pointing its tournament to
	''' this collection's tournament first.
	''' </summary>
	Protected Friend Function Add(ByVal objTeamGroup As CTeamGroup) As CTeamGroup
		objTeamGroup.SetTournament(m_objTournament)
		MyBase.Add(objTeamGroup, objTeamGroup.ID)

		Return (objTeamGroup)
	End Function

	''' <summary>
	''' Builds a new group from a data row's values; the row's own ID is replaced by 0, the same
	''' value the other Add uses for a group not yet saved.
	''' </summary>
	Friend Function Add(ByVal dr As DataRow) As CTeamGroup
		Dim objTeamGroup As CTeamGroup = CType(LoadDataObject(Nothing, dr), CTeamGroup)

		' set ID to allow collection add to operate properly
		objTeamGroup.ID = 0
		objTeamGroup.Update(True)
		MyBase.Add(objTeamGroup, objTeamGroup.ID)

		Return (objTeamGroup)
	End Function

	''' <summary>
	''' Typed wrapper over the base indexer by position; the cast throws if the stored item is not a
	''' CTeamGroup.
	''' </summary>
	Default Public Shadows ReadOnly Property Item(ByVal Index As Integer) As CTeamGroup
		Get
			Return (CType(MyBase.Item(Index), CTeamGroup))
		End Get
	End Property

	''' <summary>
	''' String-key lookup, the same key form that Remove(nID) builds with CStr.
	''' </summary>
	Default Public Shadows ReadOnly Property Item(ByVal Key As String) As CTeamGroup
		Get
			Return (CType(MyBase.Item(Key), CTeamGroup))
		End Get
	End Property

	Public Shadows Function IndexOf(ByVal TeamGroupID As Integer) As Integer
		Return (MyBase.IndexOf(TeamGroupID))
	End Function

	Public Shadows Function Find(ByVal nID As Integer) As CTeamGroup
		Return (CType(MyBase.Find(nID), CTeamGroup))
	End Function

	Public Shadows Function Find(ByVal GroupName As String) As CTeamGroup
		' Matches on the Name property read through a Get call; Add relies on this when
		' CreateUniqueName is False.
		Return (CType(FindByProperty(GroupName, "Name", CallType.Get), CTeamGroup))
	End Function

	''' <summary>
	''' Does nothing when no group has that name; otherwise it removes by ID so the base removal
	''' path, and with it RemoveItem, does the work.
	''' </summary>
	Public Shadows Sub Remove(ByVal GroupName As String)
		Dim objTeamGroup As CTeamGroup = Find(GroupName)

		' delete the team group and all related information from the database
		If objTeamGroup Is Nothing = False Then
			Dim nID As Integer = objTeamGroup.ID

			objTeamGroup = Nothing
			Remove(nID)
		End If
	End Sub

	''' <summary>
	''' Captures the ID before disposing the object, since the stored procedure needs it afterward.
	''' CommandTimeout 0 lets TeamGroupDelete run with no time limit.
	''' </summary>
	Protected Overrides Sub RemoveItem(ByVal obj As Object)
		' remove a team group from the database
		If obj Is Nothing = False Then
			Dim objTeamGroup As CTeamGroup = CType(obj, CTeamGroup)
			Dim nID As Integer = objTeamGroup.ID
			' release the team group object reference
			objTeamGroup.Dispose()
			objTeamGroup = Nothing

			Dim objCommand As New SqlClient.SqlCommand("TeamGroupDelete")
			With objCommand
				.Parameters.Add("@nTeamGroupID", nID)
				.CommandTimeout = 0

				TPPDatabase.ExecuteStoredProc(objCommand)
			End With
			objCommand.Dispose()

			objCommand = Nothing
		End If
	End Sub

	Public Shadows Sub Remove(ByVal nID As Integer)
		' The key is the ID's text, e.g. ID 42 is removed under "42".
		MyBase.Remove(CStr(nID))
	End Sub

	''' <summary>
	''' The tournament is assigned before Load because LoadDataTable returns Nothing without it.
	''' </summary>
	Friend Sub New(ByVal objTournament As CTournament)
		m_objTournament = objTournament
		Load()
	End Sub

	''' <summary>
	''' Drops the tournament back-reference before the base collection disposes its own state.
	''' </summary>
	Public Overloads Sub Dispose()
		m_objTournament = Nothing
		MyBase.Dispose()
	End Sub
End Class
