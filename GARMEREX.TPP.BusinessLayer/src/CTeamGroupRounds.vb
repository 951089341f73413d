' Ties the round-list behavior inherited from CRoundList to one team group. The overrides supply
' that group's ID parameter, its update and delete stored procedures, and a query over its rounds
' ordered by round. The constructor loads the rows at once.
Imports System
Imports System.Data.SqlClient
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.TPP.Infrastructure

Public Class CTeamGroupRounds
	Inherits CRoundList

	Private m_objTeamGroup As CTeamGroup

	#Region " R/O Properties "
	Protected Overrides ReadOnly Property IDParameterName() As String
		Get
			Return ("@nTeamGroupID")
		End Get
	End Property

	''' <summary>
	''' With no team group set, the Get ends without a Return, so VB yields the Integer default of
	''' 0.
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
			Return ("TeamGroupRoundsUpdate")
		End Get
	End Property

	Protected Overrides ReadOnly Property ClearStoredProcedure() As String
		Get
			Return ("TeamGroupRoundsDelete")
		End Get
	End Property

	Protected Overrides ReadOnly Property SelectSQL() As String
		Get
			If m_objTeamGroup Is Nothing = False Then
				Return ("SELECT *" & _
						"   FROM dbo.TeamGroupRoundsList(" & CStr(m_objTeamGroup.ID) & ")" & _
						" ORDER BY [Round], [TournamentRoundID]")
			End If
		End Get
	End Property
	#End Region

	Friend Sub New(ByVal objTeamGroup As CTeamGroup)
		MyBase.New(objTeamGroup.Tournament())
		' The team group is stored before Load because IDValue and SelectSQL both read it.
		m_objTeamGroup = objTeamGroup

		' get live values in base class
		Load()
	End Sub
End Class
