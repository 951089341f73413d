' Shared compile-time constants for the scorecard code: gender names in short, abbreviated and
' full forms, rating and slope ranges with defaults, help file names and keys, marker values for
' none, all, new and custom choices, numeric display formats, and scorecard file names and page
' measurements. As Const members of a Module they can be used unqualified anywhere in the project,
' and their values are compiled into the code that uses them.
Option Strict On
Option Explicit On 

Module modConstants
#Region "Constants"
    Public Const gc_szElementVersion As String = "Version"
    Public Const gc_szElementVersionNumber As String = "VersionNumber"
    Public Const gc_nVersion As Single = 1.0
    'This should equal the value gc_szGenderAbbrMen in t_clsFlights... Do not change here without changing there... Dates back to when TPP and this module were different projects...
    Public Const gc_szGenderMen As String = "Men"
    Public Const gc_szGenderWomen As String = "Women"
    Public Const gc_szGenderMixed As String = "Mixed"
    ''' <summary>
    ''' Single-letter codes that pair with the three gender names above.
    ''' </summary>
    Public Const gc_szGenderAbbrMen As String = "M"
    Public Const gc_szGenderAbbrWomen As String = "F"
    Public Const gc_szGenderAbbrMixed As String = "X"
    'This is wrong and should be "NA"
    Public Const gc_szNotApplicable As String = "N/A"
    'Min and Max rating values for Reducible Par Course Rating
    Public Const gc_decRatingDefault As Decimal = 70D
    Public Const gc_decRatingMin As Decimal = 50D
    ''' <summary>
    ''' The default of 70 lies inside the 50 to 80 range, so it passes a range check against these
    ''' two bounds.
    ''' </summary>
    Public Const gc_decRatingMax As Decimal = 80D
    Public Const gc_nDefaultButtonWidth As Int32 = 65
    Public Const gc_szGenderMenFull As String = "Mens"
    Public Const gc_szGenderWomenFull As String = "Womens"
    ''' <summary>
    ''' Mixed has the same text in its short and full forms.
    ''' </summary>
    Public Const gc_szGenderMixedFull As String = "Mixed"
    Public Const gc_szApplication As String = "Tournament Pairing Program"


    Public Const gc_szHelpFile As String = "tpp2004.chm"
    Public Const gc_szHelpFileContext As String = "tpp2004.xml"
    Public Const gc_szHelpFileKey As String = "GARMEREX.TPP.UI.HelpFile"
    Public Const gc_szHelpFileContextKey As String = "GARMEREX.TPP.UI.HelpContextSensitiveInfo"
    'Setting relating to golfer,clubs,courses,flights and tournaments
    Public Const gc_szSideFront As String = "Front9"
    Public Const gc_szSideBack As String = "Back9"
    Public Const gc_szSide18 As String = "18"
    Public Const gc_szNone As String = "<None>"
    Public Const gc_szTBD As String = "TBD"
    Public Const gc_szNoIndex As String = "NH"
    Public Const gc_szScoreNC As String = "NC"
    Public Const gc_szAll As String = "<All>"
    Public Const gc_szNew As String = "<New>"
    Public Const gc_szCustom As String = "<Custom>"
    ''' <summary>
    ''' Three-section format: positive, negative, zero. The negative section prints a plus sign and
    ''' no minus, so -2.5 shows as "+2.5", 12.34 as "12.3" and 0 as "0".
    ''' </summary>
    Public Const gc_szHandicapFormat As String = "0.0;+0.0;0"
    ''' <summary>
    ''' Same sections for whole numbers: -3 shows as "+3" and 14 as "14".
    ''' </summary>
    Public Const gc_szCHFormat As String = "0;+0;0"

    Public Const gc_dtDateNull As DateTime = #12/31/1899#
    Public Const gc_nButtonSep As Int32 = 8

    ''' <summary>
    ''' All four markers share the value -1, so the value alone cannot tell them apart and the
    ''' calling context must.
    ''' </summary>
    Public Const gc_nAll As Int32 = -1
    Public Const gc_nNone As Int32 = -1
    Public Const gc_nNew As Int32 = -1
    Public Const gc_nCustom As Int32 = -1

    Public Const gc_decNoIndex As Decimal = 999D
    Public Const gc_decNoDiff As Decimal = 9999D

    'Slope values
    Public Const gc_nSlopeMin As Int32 = 55
    ''' <summary>
    ''' The default of 113 lies between the minimum of 55 and this maximum.
    ''' </summary>
    Public Const gc_nSlopeMax As Int32 = 155
    Public Const gc_nSlopeDefault As Int32 = 113

#Region "Scorecards"
    Public Const gc_szUsername As String = "ScorecardUser"
    Public Const gc_szPassword As String = "<password>"
    Public Const gc_szCompactProgram As String = "GHINCPDB.EXE"
    Public Const gc_szDBTemplateSuffix As String = "_Template"
    Public Const gc_szDBBackupSuffix As String = "_Backup"

    Public Const gc_szExportZIPFilename As String = "GARMEREX_Scorecard_Export.ZIP"
    Public Const gc_szScorecardFile As String = "Scorecards.xml"
    Public Const gc_szScorecardLogosFile As String = "ScorecardsLogos.xml"
    Public Const gc_szScorecardTemplateFile As String = "ScorecardsTemplate.xml"
    Public Const gc_szScorecardDescriptions As String = "TPP2004Scorecards.xml"

    ''' <summary>
    ''' Margins and page size share one unit. An 11 by 8.5 page less these margins leaves 10 across
    ''' (11 - 0.5 - 0.5) and 8 down (8.5 - 0.25 - 0.25).
    ''' </summary>
    Public Const gc_sMarginLeft As Single = 0.5
    Public Const gc_sMarginTop As Single = 0.25
    Public Const gc_sMarginBottom As Single = 0.25
    Public Const gc_sMarginRight As Single = 0.5
    Public Const gc_sPageHeight As Single = 8.5
    Public Const gc_sPageWidth As Single = 11.0

#End Region

#End Region
End Module
