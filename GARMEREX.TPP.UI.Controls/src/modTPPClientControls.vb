Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports GARMEREX.TPP.BusinessLayer
Imports System.Globalization
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.TPP.Infrastructure
'*****************************************************************************************
' Module: modTPPClientControls
'
' Description:  This module contains utility methods, custom types, enums, etc that the TPP 
'               client uses. Any code that must be used by specific type of control is placed 
'               in that client control. 
'
' Scope:        Public
'*****************************************************************************************
Module modTPPClientControls
#Region "Members"

    Public Const gc_decNoIndex As Decimal = 999D
    Public Const gc_decNoDiff As Decimal = 9999D
    Public Const gc_szNoIndex As String = "NH"              ' Decimal string equivalent
    Public Const gc_szScoreNC As String = "NC"              ' Score is No Count
    Public Const gc_dtDateNull As Date = #12/31/1899#
    Public Const gc_szNone As String = "<None>"
    Public Const gc_szTBD As String = "TBD"
    Public Const gc_szNew As String = "<New>"
    Public Const gc_szAll As String = "<All>"
    Public Const gc_szCustom As String = "<Custom>"         ' Custom (manual) format for ComboBoxes
    ''' <summary>
    ''' All, None, New and Custom share -1, so a selected index alone cannot tell these entries
    ''' apart.
    ''' </summary>
    Public Const gc_nAll As Integer = -1
    Public Const gc_nNone As Integer = -1
    Public Const gc_nNew As Integer = -1
    Public Const gc_nCustom As Integer = -1                 ' Custom (manual) format for ComboBoxes
    ''' <summary>
    ''' Sections are positive;negative;zero, and a negative section drops the minus sign. So -2.5
    ''' shows as "+2.5", 2.5 shows as "2.5" and 0 shows as "0".
    ''' </summary>
    Public Const gc_szHandicapFormat As String = "0.0;+0.0;0"      ' Handicaps are formatted with 1 decimal place
    ''' <summary>
    ''' Same sections with no decimals: -3 shows as "+3", 12 shows as "12".
    ''' </summary>
    Public Const gc_szCHFormat As String = "0;+0;0"         ' Course Handicaps have 0 (zero) decimal places

#End Region

#Region "Round Methods"

    ''' <summary>
    ''' This method compares the round type with the combobox's setting (if it's round or practice round or both).
    ''' </summary>
    ''' <param name="objTR">Tournament Round object</param>
    ''' <param name="nRoundTypes">Combobox's RoundType property value</param>
    ''' <returns>true if round type can be placed in the (caller's) ComboBox</returns>
    Public Function RoundsPopulateIsOK(ByVal objTR As CTournamentRound, _
                ByVal nRoundTypes As ctlComboboxRound.PopulateRoundTypes) As Boolean

        Select Case objTR.RoundType
            ' A round type is listed only when its flag bit is set in nRoundTypes. The stroke
            ' kinds (Stableford, Chicago, College) map to the single Stroke flag.
            Case BusinessLayer.TPPRoundTypes.Stroke, BusinessLayer.TPPRoundTypes.Stableford, _
            BusinessLayer.TPPRoundTypes.Chicago, BusinessLayer.TPPRoundTypes.College
                Return CInt(nRoundTypes And ctlComboboxRound.PopulateRoundTypes.Stroke) >= 1
            Case BusinessLayer.TPPRoundTypes.Match
                Return CInt(nRoundTypes And ctlComboboxRound.PopulateRoundTypes.Match) >= 1
            Case BusinessLayer.TPPRoundTypes.RoundRobin
                Return CInt(nRoundTypes And ctlComboboxRound.PopulateRoundTypes.RoundRobin) >= 1
            Case BusinessLayer.TPPRoundTypes.League
                Return CInt(nRoundTypes And ctlComboboxRound.PopulateRoundTypes.LeaguePlay) >= 1
            Case BusinessLayer.TPPRoundTypes.CupMatch
                Return CInt(nRoundTypes And ctlComboboxRound.PopulateRoundTypes.CupMatch) >= 1
            Case Else
                ' Any round type not named above is never listed, whatever flags are set.
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Calculates if the round has scores (typically passed to the controls)
    ''' </summary>
    ''' <param name="objTR">Tournament Round object</param>
    ''' <param name="nScoring">Round scoring indicator</param>
    ''' <param name="objRounds">List of scored rounds</param>
    ''' <returns>True if round has scores</returns>
    Public Function RoundScoringExists(ByVal objTR As CTournamentRound, _
           ByVal nScoring As TPPScoringExists, _
           ByVal objRounds As CScoredRounds) As Boolean

        ' If we have scoring, check if the Round is in the scored rounds collection
        Select Case nScoring
            Case TPPScoringExists.AllRounds
                ' Every round counts as scored without a lookup.
                Return True
            Case Else
                ' Only this branch reads objRounds, so objRounds may be Nothing when nScoring is
                ' AllRounds.
                Return Not (objRounds.Find(objTR.TournamentRoundID) Is Nothing)
        End Select

    End Function

    ''' <summary>
    ''' Procedure queries and populates the list of rounds for Team Group
    ''' </summary>
    ''' <param name="nTournamentID">Tournament ID</param>
    ''' <param name="objTeamGroup">Team Group object</param>
    ''' <returns>List of the rounds for the specified team group</returns>
    Public Function RoundsGetScoredList(ByVal nTournamentID As Integer, ByVal objTeamGroup As CTeamGroup) As CScoredRounds

        Dim objTS As CTournamentScores
        If objTeamGroup Is Nothing Then
            ' With no team group, the tournament-wide overload runs, so its flag set applies
            ' instead of the one below.
            Return RoundsGetScoredList(nTournamentID)
        Else
            Dim objRounds As CScoredRounds
            Dim objRoundsReturn As CScoredRounds
            objTS = New CTournamentScores
            objRounds = objTS.GetScoredRounds(nTournamentID, objTeamGroup.TeamGroupID)

            ' Return rounds that are linear, match and stroke play
            objRoundsReturn = objRounds.GetScoredRoundsExclusive(YesNo.No, _
                YesNo.No, YesNo.Yes, YesNo.Yes, YesNo.Yes, YesNo.Yes)
            Return objRoundsReturn
        End If
    End Function

    ''' <summary>
    ''' Procedure queries and populates the list of rounds for Tournament
    ''' </summary>
    ''' <param name="nTournamentID">Tournament ID</param>
    ''' <returns>List of the scored rounds for the tournament</returns>
    Public Function RoundsGetScoredList(ByVal nTournamentID As Integer) As CScoredRounds

        Dim objTS As CTournamentScores
        Dim objRounds As CScoredRounds
        Dim objRoundsReturn As CScoredRounds
        objTS = New CTournamentScores
        ' Zero is passed as the team group ID for the tournament-wide query.
        objRounds = objTS.GetScoredRounds(nTournamentID, 0)

        ' Return the rounds that are practice for stroke
        objRoundsReturn = objRounds.GetScoredRoundsExclusive(YesNo.Yes, _
            YesNo.Yes, YesNo.No, YesNo.No, YesNo.No, YesNo.No)
        Return objRoundsReturn
    End Function

    ''' <summary>
    ''' if the description exists, return it. Otherwise, return computed 
    ''' (involves more processing). This function is being used by several/many
    ''' Tournament_client controls. 
    ''' </summary>
    ''' <param name="objTR">Tournament Round object</param>
    ''' <returns>Round Description</returns>
    Public Function RoundDescription(ByVal objTR As CTournamentRound) As String
        Dim szDescription As String
        szDescription = objTR.Description
        ' An empty description falls back to the computed one, like Nothing. A whitespace-only
        ' description is returned as it is.
        If szDescription Is Nothing OrElse szDescription.Length = 0 Then
            szDescription = objTR.DescriptionComputed
        End If
        Return szDescription
    End Function
#End Region

#Region "TPP Scoring methods"

    ''' <summary>
    ''' Given a scoring method string value, convert it to a TPPScoringMethod enum 
    ''' </summary>
    ''' <param name="szValue">Enum value as string</param>
    ''' <returns>Enum value</returns>
    ''' <remarks>
    ''' used in Tournament_client.ctlBoardofMatches
    ''' and possible others.
    ''' </remarks>
    Public Function GetScoringMethodFromString(ByVal szValue As String) As TPPScoringMethod
        ' use system.enum.parse
        Return CType(System.Enum.Parse(GetType(TPPScoringMethod), szValue), TPPScoringMethod)
    End Function

    ''' <summary>
    ''' Given a string, determine if balls has values.
    ''' </summary>
    ''' <param name="szValue">balls as string</param>
    ''' <returns>boolean value</returns>
    Public Function ScoringBallsEditable(ByVal szValue As String) As Boolean
        ' This guard is needed because Enum.Parse throws on Nothing or empty text. Unrecognised
        ' non-empty text still throws.
        If szValue Is Nothing OrElse szValue.Length = 0 Then Return False

        Dim nValue As TPPScoringMethod = GetScoringMethodFromString(szValue)

        Select Case nValue
            Case TPPScoringMethod.BestBall, TPPScoringMethod.BestScore
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Given a string, determine if it is an integer and is of defined range.
    ''' </summary>
    ''' <param name="nMaxSize">maximum size</param>
    ''' <param name="szValue">input string</param>
    ''' <returns>bool isValid</returns>
    Public Function ScoringValidateBalls(ByVal nMaxSize As Integer, ByVal szValue As String) As Boolean
        Dim fBallValueOK As Boolean = True
        Dim fBall As Integer

        ' NumberStyles.Integer allows surrounding whitespace and a leading sign but no decimal
        ' point, so "2.5" fails. Nothing or empty text returns False.
        fBallValueOK = Integer.TryParse(szValue, NumberStyles.Integer, _
            NumberFormatInfo.CurrentInfo, fBall)
        If fBallValueOK Then
            ' Text beyond the Int32 range fails to parse, so it returns False before this point.
            Dim nBall As Integer = fBall
            ' Zero and negative counts are rejected, and nMaxSize itself is accepted. With
            ' nMaxSize 4, "4" passes and "0" fails.
            fBallValueOK = (nBall > 0 And nBall <= nMaxSize)
        End If

        Return fBallValueOK
    End Function
#End Region

End Module
