' Holds the scoring options for one tournament round and stores them as preference rows keyed by
' tournament, round and the ScoringPreferences name. The constructor reads the round-zero row to
' find the last round used, falling back to the first round, and hands it to Populate. Populate
' copies stored rows onto the public fields by matching names through reflection. Save records the
' current round in the round-zero row, then writes one row per public field for that round.
' GetDisplaySettings turns the DisplaySettings list into flags.
Option Explicit On 
Option Strict  ON

Public Class CTPPScoringSettings


    ''' <summary>
    ''' PlayDate is left out, so it starts switched off.
    ''' </summary>
    Private Const mc_szDisplaySettingsDefault As String = "Gross;Net;Totals;ESC;Status"
    Private Const mc_szPreferencesScoring As String = "ScoringPreferences"

#Region " Constructors "
    Public Sub New()
        MyBase.New()
        ' Round 0 is a tournament-wide slot whose first row carries the last saved round ID in
        ' ValueInteger.
        Dim oPreferences As New Infrastructure.TPPPreferences(g_objTournament.TournamentID, 0, mc_szPreferencesScoring)
        Dim nLastRound As Integer

        If oPreferences.Count = 0 Then
            nLastRound = g_objTournament.Rounds(0).TournamentRoundID
        Else
            nLastRound = oPreferences(0).ValueInteger
        End If


        ' Must be assigned before Populate, because SetupScoreEntryMethod looks the round up in
        ' m_objRounds.
        m_objRounds = g_objTournament.Rounds
        Populate(nLastRound)
    End Sub

#End Region

#Region " Methods "

    Public Function GetDisplaySettings() As TPPScoringDisplaySettings
        Dim oSettings As New TPPScoringDisplaySettings(DisplaySettings)
        Return oSettings
    End Function

    Public Function Populate(ByVal nRoundID As Integer, Optional ByVal bSave As Boolean = False) As Boolean
        ' Set first so SetupScoreEntryMethod and any later Save work on the requested round.
        TournamentRoundID = nRoundID

        Dim oPreferences As New Infrastructure.TPPPreferences(g_objTournament.TournamentID, nRoundID, mc_szPreferencesScoring)
        Dim oFields() As System.Reflection.FieldInfo = GetType(CTPPScoringSettings).GetFields
        Dim oField As System.Reflection.FieldInfo
        Dim oHash As New Hashtable
        Dim oFieldType As Type
        Dim oPreference As Infrastructure.TPPPreference

        ' GetFields with no arguments returns only public fields, so the private constant and
        ' m_objRounds are skipped while Loaded is included.
        For Each oField In oFields
            oHash.Add(oField.Name, oField)
        Next

        If oPreferences.Count > 0 Then
            For Each oPreference In oPreferences
                ' Hashtable returns Nothing for a missing key, so stored rows whose ControlName
                ' matches no field are ignored.
                oField = CType(oHash.Item(oPreference.ControlName), System.Reflection.FieldInfo)

                If oField IsNot Nothing Then
                    oFieldType = oField.FieldType

                    If oFieldType Is GetType(Integer) Then
                        ' The stored round ID is skipped so the argument wins: after Populate(5),
                        ' TournamentRoundID stays 5 whatever the row holds.
                        If String.Compare(oField.Name, "TournamentRoundID", True) <> 0 Then
                            oField.SetValue(Me, oPreference.ValueInteger)
                        End If
                    ElseIf oFieldType.BaseType Is GetType(System.Enum) Then
                        ' Underscores are removed before parsing, and Enum.Parse throws if the
                        ' text names no member of the enum.
                        oField.SetValue(Me, System.Enum.Parse(oFieldType, oPreference.ValueString.Replace("_", "")))
                    ElseIf oFieldType Is GetType(Boolean) Then
                        ' Any nonzero integer reads as True, matching the 1 or 0 that Save writes.
                        oField.SetValue(Me, Convert.ToBoolean(oPreference.ValueInteger))
                    ElseIf oFieldType Is GetType(String) Then
                        oField.SetValue(Me, oPreference.ValueString)
                    End If
                End If
            Next

            SetupScoreEntryMethod()

            ' A stored -1 group ID is turned into 0 after loading.
            If Me.FlightGroupID = -1 Then Me.FlightGroupID = 0
            If Me.TeamGroupID = -1 Then Me.TeamGroupID = 0

            If bSave Then Save()

            Loaded = True
            Return True
        Else
            ' With no rows, fields keep whatever values they already had, and the False result
            ' tells the caller nothing was loaded.
            Loaded = False
            SetupScoreEntryMethod()
            Return False
        End If


    End Function

    ''' <summary>
    ''' For a 9-hole round, PlayerFB becomes PlayerHBH and TeamFB becomes TeamHBH. Other methods, or
    ''' a round not found in m_objRounds, are left unchanged.
    ''' </summary>
    Private Sub SetupScoreEntryMethod()
        Dim oRound As BusinessLayer.CTournamentRound
        oRound = m_objRounds.Find(TournamentRoundID, BusinessLayer.TPPTournamentRoundFind.ID)
        If oRound IsNot Nothing Then
            Select Case ScoreEntryMethod
                Case ScoreEntryMethod.PlayerFB, ScoreEntryMethod.TeamFB
                    If oRound.RoundLength = Infrastructure.TPPRoundLengths.Holes9 Then
                        Select Case ScoreEntryMethod
                            Case ScoreEntryMethod.PlayerFB
                                ScoreEntryMethod = ScoreEntryMethod.PlayerHBH
                            Case ScoreEntryMethod.TeamFB
                                ScoreEntryMethod = ScoreEntryMethod.TeamHBH
                        End Select
                    End If
                Case Else
            End Select
        End If

    End Sub


    Public Sub Save()
        Dim oFields() As System.Reflection.FieldInfo = GetType(CTPPScoringSettings).GetFields
        Dim oField As System.Reflection.FieldInfo
        Dim oHash As New Hashtable
        Dim oFieldType As Type
        Dim oPreferences As Infrastructure.TPPPreferences
        Dim oPreferencesRound As Infrastructure.TPPPreferences

        If Me.FlightGroupID = -1 Then Me.FlightGroupID = 0
        If Me.TeamGroupID = -1 Then Me.TeamGroupID = 0


        'Save the round
        oPreferences = New Infrastructure.TPPPreferences(g_objTournament.TournamentID, 0, mc_szPreferencesScoring)
        If oPreferences.Count = 0 Then
            ' The first save creates the round-zero row, with the round ID passed in the eighth
            ' argument.
            oPreferences.Add(g_objTournament.TournamentID, 0, mc_szPreferencesScoring, Nothing, Nothing, Nothing, Nothing, Me.TournamentRoundID, 0)
        Else
            oPreferences.Item(0).ValueInteger = Me.TournamentRoundID
        End If
        oPreferences.Update()


        oPreferencesRound = New Infrastructure.TPPPreferences(g_objTournament.TournamentID, TournamentRoundID, mc_szPreferencesScoring)

        ' Existing round rows are cleared first, so each save writes exactly one row per public
        ' field.
        oPreferencesRound.Clear()
        For Each oField In oFields
            oFieldType = oField.FieldType

            ' Integer and Boolean fields are stored as integers, with True stored as 1.
            If oFieldType Is GetType(Integer) Then
                oPreferencesRound.Add(g_objTournament.TournamentID, TournamentRoundID, mc_szPreferencesScoring, oField.Name, Nothing, Nothing, Nothing, Convert.ToInt32(oField.GetValue(Me)), 0)
            ElseIf oFieldType Is GetType(Boolean) Then
                oPreferencesRound.Add(g_objTournament.TournamentID, TournamentRoundID, mc_szPreferencesScoring, oField.Name, Nothing, Nothing, Nothing, Convert.ToInt32(oField.GetValue(Me)), 0)
            ElseIf oFieldType Is GetType(String) Then
                oPreferencesRound.Add(g_objTournament.TournamentID, TournamentRoundID, mc_szPreferencesScoring, oField.Name, Nothing, Nothing, oField.GetValue(Me).ToString, 0, 0)
            Else
                ' Enums and any other type are stored by ToString. Populate reads back only
                ' Integer, Boolean, String and Enum fields, so a public field of any other type is
                ' written but never restored.
                oPreferencesRound.Add(g_objTournament.TournamentID, TournamentRoundID, mc_szPreferencesScoring, oField.Name, Nothing, Nothing, oField.GetValue(Me).ToString, 0, 0)
            End If
        Next

        oPreferencesRound.Update()

    End Sub


#End Region


#Region " Properties "

    ''' <summary>
    ''' Every public field is a stored setting keyed by its name. Adding one persists it
    ''' automatically, and renaming one orphans its saved values.
    ''' </summary>
    Public FlightGroupID As Integer
    Public TeamGroupID As Integer
    Public TournamentRoundID As Integer
    Public Balls As Integer = 1
    Public HandicapMethod As Infrastructure.TPPHandicapMethod = Infrastructure.TPPHandicapMethod.ShotValue
    Public ScoreEntryMethod As ScoreEntryMethod = ScoreEntryMethod.PlayerHBH
    Public ScoringMethod As Infrastructure.TPPScoringMethod = Infrastructure.TPPScoringMethod.BestScore
    Public ScoreType As Infrastructure.TPPScoreType = Infrastructure.TPPScoreType.GrossNet
    Public UsePro As Boolean = False
    Public ScoringOrder As ScoreGroupSortOptions
    Public DisplaySettings As String = mc_szDisplaySettingsDefault
    Public EnterTeamNet As Boolean = False
    Public IncludeUnteamedPlayers As Boolean = False
    Public IncludeInactivePlayers As Boolean = False
    ''' <summary>
    ''' Saved like the other fields, but Populate sets it afterwards, so the stored value has no
    ''' effect.
    ''' </summary>
    Public Loaded As Boolean = False

#End Region

#Region " Fields "

    Private m_objRounds As BusinessLayer.CTournamentRounds


#End Region

#Region " Nested Classes "

    Public Structure TPPScoringDisplaySettings
        Public Gross As Boolean
        Public Net As Boolean
        Public Totals As Boolean
        Public PlayDate As Boolean
        Public Status As Boolean
        Public ESC As Boolean

        ''' <summary>
        ''' Uses case-sensitive substring checks rather than splitting on semicolons. The default
        ''' string sets every flag except PlayDate, which needs the text "Play Date" with its space.
        ''' </summary>
        Public Sub New(ByVal szValue As String)
            Gross = szValue.IndexOf("Gross") >= 0
            Net = szValue.IndexOf("Net") >= 0
            Totals = szValue.IndexOf("Totals") >= 0
            ESC = szValue.IndexOf("ESC") >= 0
            PlayDate = szValue.IndexOf("Play Date") >= 0
            Status = szValue.IndexOf("Status") >= 0
        End Sub
    End Structure

#End Region

End Class
