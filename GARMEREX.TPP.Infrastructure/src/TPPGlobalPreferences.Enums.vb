Imports GARMEREX.Infrastructure

''' <summary>
''' Values run from 0 to 21 without gaps.
''' </summary>
Public Enum TPPGlobalBooleanPreferences
	' tournament (global) preferences
	MultipleSelections = 0		' Default to Multiple Rounds for Print Report	
	Confirmations = 1		' Show Confirmations
	PlayerDetails = 2		' Show Player Details or Changes
	CopyToMaster = 3		' Copy Local Players changes to Master Roster	
	ShowSortStatistic = 4	' Show Sort Statistic Selection form for Field Sort
	PairingSortTimeTee = 5	'Pairing List sorted by Time-Tee rather than Hole-Time
	PairingAutoAdjustTimes = 6	'Auto-Adjust Pairing Times
	OptionalUse1 = 7	' Local Player Optional use 1
	OptionalUse2 = 8	' Local Player Optional use 2
	OptionalUse3 = 9	' Local Player Optional use 3
	OptionalUse4 = 10	' Local Player Optional use 4
	ScoringSortTimeTee = 11
	ScoringPositionTee = 12
	ScoringOnlyShowNoScore = 13
	ScoringAutoSave = 14
	AdvancedFeatures = 15
	ScoringAutoAdvanceX = 16
    UseHandicapLimitCH = 17
    ScoringDisableMostLikely = 18	' Scoring: do not fill in the most likely score
    ShowStatistic = 19		' Group management: show the statistic column
    TeamManagementMultipleDragDrop = 20	' Group management: drag several entries at once
    TournamentImportOverwriteResolution = 21	' Tournament import: overwrite the saved resolution
End Enum
''' <summary>
''' LastTeeIDMen is 1 and the members after it follow on, up to LastTeeSideWomen at 4.
''' </summary>
Public Enum TPPGlobalIntegerPreferences
    LastTournamentID = 0

	' new method of storing last tee
    LastTeeIDMen = 1
    LastTeeSideMen
    LastTeeIDWomen
	LastTeeSideWomen
End Enum
''' <summary>
''' Only the first member is numbered, and the rest count on, so CartAssignment is 17; inserting a
''' member shifts every later value.
''' </summary>
Public Enum TPPGlobalStringPreferences
    MemberRapidEntry = 0
	PlayerExportFormat		' added 8 Local player and custom fields
	PlayerExportFile
	OptionalDescription1
	OptionalDescription2
	OptionalDescription3
	OptionalDescription4
	PlayerShow				' Show/Hide deleted player
	MasterPlayerShow			' Master Player Show
	MasterPlayerFilter				' Master Player Filter

	InternetConnectionMethod	' scoring connection preferences
	InternetDUNConnection
	CourseMigrationDB
	PlayerImportMethod
	TournamentImportFile
	CardMatchTeam
	CardMatchPlayer
    CartAssignment
    ImportFile					' player import file and format
    ImportFormat
    PlayerListShowColumn		' tournament player list column shown
    ExemptPlayerShowPreference
    PlayerlistShowValue			' waiting list column shown
    pfsTPPPlayerListFilter		' player select filter
    PlayerListFilterFromMaster
    TournamentImportResolution
    eClubhouseImportMethod
    Season_Long_ManualEntry_SelectPlayerFilter
End Enum
