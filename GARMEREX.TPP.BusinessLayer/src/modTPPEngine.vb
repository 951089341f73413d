' Holds the shared constants for gender codes, handicap limits, display formats, Stableford points
' and scoring table names, plus helpers that map between gender codes, check whether cached data
' must be reloaded, and convert flight, pairing and team methods to grouping types. The
' IsUpdateRequired overloads take the caller's last-load date by reference and move it forward to
' the database's last-modified date each time they return True, so the caller must keep that date
' between calls. TPPList routes its reload check through the single-table overload.
Imports GARMEREX.TPP.Infrastructure

Module modTPPEngine

#Region "Constants"

    ' gender constants
    Public Const gc_szGenderMale As String = "M"
    Public Const gc_szGenderFemale As String = "F"
    Public Const gc_szGenderMixed As String = "X"

    Public Const gc_nNoIndex As Integer = 999
    Public Const gc_nNoScore As Integer = 9999
    Public Const gc_nNoScoreX As Integer = 9999
    Public Const gc_szNoIndex As String = "NH"
    ''' <summary>
    ''' With these positive;negative;zero sections, 12.4 shows "12.4", -2.3 shows "+2.3" (the
    ''' negative section drops the minus sign) and 0 shows "0".
    ''' </summary>
    Public Const gc_szIndexFormat As String = "0.0;+0.0;0"
    ''' <summary>
    ''' Same sections for whole numbers: -3 shows "+3".
    ''' </summary>
    Public Const gc_szCHFormat As String = "0;+0;0"

    ' match play constants
    Public Const gc_nMatchGroupSizeDefault As Integer = 0

    ' course handicap constants
    Public Const gc_nMinCHMen As Integer = -9
    Public Const gc_nMinCHWomen As Integer = -9
    Public Const gc_nMaxCHMen As Integer = 50
    Public Const gc_nMaxCHWomen As Integer = 55

    ' scramble constants
    Public Const gc_nChicagoQuotaDefault As Integer = 36

    ' stableford point constants
    Public Const gc_nStablefordUnder4 As Integer = 6
    Public Const gc_nStablefordUnder3 As Integer = 5
    Public Const gc_nStablefordUnder2 As Integer = 4
    Public Const gc_nStablefordUnder1 As Integer = 3
    Public Const gc_nStablefordEven As Integer = 2
    Public Const gc_nStablefordOver1 As Integer = 1
    Public Const gc_nStablefordOver2 As Integer = 0
    Public Const gc_nStablefordOver3 As Integer = 0
    ''' <summary>
    ''' Points drop by one from 6 (Under4) to 1 (Over1); Over2 and anything worse score 0.
    ''' </summary>
    Public Const gc_nStablefordOver4 As Integer = 0

    ' scoring table constants
    Public Const gc_szScoringTablePlayerGross As String = "PlayerGross"
    Public Const gc_szScoringTablePlayerNet As String = "PlayerNet"
    Public Const gc_szScoringTablePlayerGrossStableford As String = "PlayerGrossStableford"
    Public Const gc_szScoringTablePlayerNetStableford As String = "PlayerNetStableford"

    Public Const gc_szScoringTableTeamGross As String = "TeamGross"
    Public Const gc_szScoringTableTeamNet As String = "TeamNet"
    Public Const gc_szScoringTableTeamGrossStableford As String = "TeamGrossStableford"
    Public Const gc_szScoringTableTeamNetStableford As String = "TeamNetStableford"

#End Region

#Region "Module Variables"

    ''' <summary>
    ''' The integer sentinels are repeated as Decimal so that decimal index and differential values
    ''' can be compared with them directly.
    ''' </summary>
    Public Const gc_decNoIndex As Decimal = gc_nNoIndex
    Public Const gc_decNoDiff As Decimal = gc_nNoScore
    ''' <summary>
    ''' IsUpdateRequired treats this date as "never loaded".
    ''' </summary>
    Public Const gc_dtNull As Date = #1/1/1900#

    Public Const gc_decMinIndexMen As Decimal = -9.9D
    Public Const gc_decMinIndexWomen As Decimal = -9.9D
    Public Const gc_decMaxIndexMen As Decimal = 36.4D
    Public Const gc_decMaxIndexWomen As Decimal = 40.4D

#End Region

#Region "Private Methods"

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Any enum value outside the three cases leaves the Select without a Return, so the function
    ''' returns Nothing.
    ''' </summary>
    Public Function TranslateGender(ByVal nGender As TPPGender) As String

        Select Case nGender

            Case TPPGender.Female
                Return gc_szGenderFemale

            Case TPPGender.Male
                Return gc_szGenderMale

            Case TPPGender.Mixed
                Return gc_szGenderMixed

        End Select

    End Function

    ''' <summary>
    ''' Any other code, including Nothing, maps to Male rather than raising an error.
    ''' </summary>
    Public Function TranslateGender(ByVal szGender As String) As TPPGender

        Select Case szGender

            Case gc_szGenderFemale
                Return TPPGender.Female

            Case gc_szGenderMale
                Return TPPGender.Male

            Case gc_szGenderMixed
                Return TPPGender.Mixed

            ' cover this case, shouldn't happen
            Case Else
                Return TPPGender.Male

        End Select

    End Function

    Public Function ConnectionString() As String

        ' pass the tpp database connection string to TPP2004BusinessLayer
        Return TPPGenericFunctions.ConnectionString()

    End Function


    ''' <summary>
    ''' Example: dtLast = gc_dtNull gives True and sets dtLast to the database date. dtLast = 10:00
    ''' with a database date of 10:05 gives True and moves dtLast to 10:05. A later call with the
    ''' database date still at 10:05 gives False and leaves dtLast unchanged.
    ''' </summary>
    Public Function IsUpdateRequired( _
            ByVal szTable As String, _
            ByRef dtLast As DateTime) _
        As Boolean

        Dim dtLastUpdated As DateTime

        ' determine if an update is required
        dtLastUpdated = TPPGenericFunctions.GetDBLastModifiedDate(szTable)

        ' The null check comes first, so a first load always reports True even when the database
        ' date is not later than the sentinel.
        If dtLast = gc_dtNull Then
            ' set thd date on dblastmod
            dtLast = dtLastUpdated
            ' update is always required
            Return True
        ElseIf dtLastUpdated > dtLast Then
            ' set the dblastmod date
            dtLast = dtLastUpdated
            ' yes, update is needed
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Same rules as the single-table overload, but it compares against the one date that
    ''' GetDBLastModifiedDateGroup returns for the whole array.
    ''' </summary>
    Function IsUpdateRequired( _
            ByVal szTable() As String, _
            ByRef dtLast As DateTime) _
        As Boolean

        Dim dtLastUpdated As DateTime

        ' determine if an update is required
        dtLastUpdated = TPPGenericFunctions.GetDBLastModifiedDateGroup(szTable)

        If dtLast = gc_dtNull Then
            ' set thd date on dblastmod
            dtLast = dtLastUpdated
            ' update is always required
            Return True
        ElseIf dtLastUpdated > dtLast Then
            ' set the dblastmod date
            dtLast = dtLastUpdated
            ' yes, update is needed
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns True when either the main or the sub grouping is Gross or Net. The sub grouping
    ''' defaults to HandicapIndex, so with one argument only a Gross or Net main grouping gives
    ''' True. Example: (HandicapIndex, Net) gives True.
    ''' </summary>
    Public Function IsRoundListNeeded( _
            ByVal nScoring As TPPGroupingTypes, _
            Optional ByVal nScoringSub As TPPGroupingTypes = TPPGroupingTypes.HandicapIndex) _
        As Boolean

        Select Case nScoring

            Case TPPGroupingTypes.Gross, TPPGroupingTypes.Net
                Return True

            Case Else
                ' check sub scoring
                Select Case nScoringSub

                    Case TPPGroupingTypes.Gross, TPPGroupingTypes.Net
                        Return True

                    Case Else
                        Return False

                End Select

        End Select

    End Function

    ''' <summary>
    ''' CType between enums copies the underlying number without checking it, so a method value with
    ''' no matching TPPGroupingTypes member comes back unchanged as an undefined grouping.
    ''' </summary>
    Public Function ToGroupingType(ByVal nFlight As TPPFlightMethod) As TPPGroupingTypes

        ' translate the flight method to a grouping type
        Return CType(nFlight, TPPGroupingTypes)

    End Function

    Public Function ToGroupingType(ByVal nPairing As TPPPairingMethod) As TPPGroupingTypes

        ' translate the pairing method to a grouping type
        Return CType(nPairing, TPPGroupingTypes)

    End Function

    ''' <summary>
    ''' Uses the same unchecked numeric cast, so the team method values must line up with
    ''' TPPGroupingTypes.
    ''' </summary>
    Public Function ToGroupingType(ByVal nTeam As TPPTeamMethod) As TPPGroupingTypes

        ' translate the team method to a grouping type
        Return CType(nTeam, TPPGroupingTypes)

    End Function

#End Region

End Module
