''' <summary>
''' Application-wide constants for the UI: XML element names and a version number, side and gender
''' labels with one-letter abbreviations, placeholder text for combo boxes with matching numeric
''' sentinels, handicap display formats, slope and rating bounds, help, database and scorecard file
''' names, and report page geometry. Other modules use them by name, as modFlightFunctions does with
''' gc_szAll as a preference sub-key and modGenericFunctions does with gc_nButtonSep for button
''' spacing.
''' </summary>
Module modConstants
#Region "Public Constants"

#Region "Version Constants"

   Public Const gc_szElementVersion As String = "Version"
   Public Const gc_szElementVersionNumber As String = "VersionNumber"
   Public Const gc_nVersion As Single = 1.0!

#End Region

#Region "Group Constants"

   Public Const gc_szSideFront As String = "Front9"
   Public Const gc_szSideBack As String = "Back9"
   Public Const gc_szSide18 As String = "18"

   Public Const gc_szGenderMen As String = "Men"
   Public Const gc_szGenderWomen As String = "Women"
   ''' <summary>
   ''' The mixed-gender label is the same string as gc_szGenderMixedFull, so a text comparison
   ''' cannot tell the short and full forms apart for this gender.
   ''' </summary>
   Public Const gc_szGenderMixed As String = "Mixed"

   Public Const gc_szGenderAbbrMen As String = "M"
   Public Const gc_szGenderAbbrWomen As String = "F"
   Public Const gc_szGenderAbbrMixed As String = "X"

   Public Const gc_szNotApplicable As String = "N/A"

   Public Const gc_nDefaultButtonWidth As Integer = 65

#Region "Full Gender Name Constants"

   ''' <summary>
   ''' Full forms differ from the short labels for men and women only, so code that maps between the
   ''' two sets must handle those two cases.
   ''' </summary>
   Public Const gc_szGenderMenFull As String = "Mens"
   Public Const gc_szGenderWomenFull As String = "Womens"
   Public Const gc_szGenderMixedFull As String = "Mixed"

#End Region

#End Region

#Region "Help File Constants"

   ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
   '   Help File Constants
   ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
   Public Const gc_szApplication As String = "Tournament Pairing Program"
   Public Const gc_szHelpFile As String = "tpp2004.chm"
   Public Const gc_szHelpFileContext As String = "tpp2004.xml"
   Public Const gc_szHelpFileKey As String = "GARMEREX.TPP.UI.HelpFile"
   Public Const gc_szHelpFileContextKey As String = "GARMEREX.TPP.UI.HelpContextSensitiveInfo"

#End Region

#Region "Generic Combo Constants"

   ''' <summary>
   ''' Each placeholder text here has a numeric twin below, and every one of those numbers is -1.
   ''' </summary>
   Public Const gc_szNone As String = "<None>"
   Public Const gc_szTBD As String = "TBD"
   Public Const gc_szNew As String = "<New>"
   Public Const gc_szAll As String = "<All>"
   Public Const gc_szCustom As String = "<Custom>"
   ''' <summary>
   ''' All four sentinels share -1, so a stored -1 cannot show which placeholder was chosen; only
   ''' the combo text tells them apart.
   ''' </summary>
   Public Const gc_nAll As Integer = -1
   Public Const gc_nNone As Integer = -1
   Public Const gc_nNew As Integer = -1
   Public Const gc_nCustom As Integer = -1

#End Region

#Region "Handicap and Slope Constants"

   Public Const gc_szNoIndex As String = "NH"
   Public Const gc_szScoreNC As String = "NC"
   ''' <summary>
   ''' Uses .NET section formatting (positive;negative;zero): 5 shows as "5.0", -2.3 shows as "+2.3"
   ''' because a negative section drops the minus sign, and 0 shows as "0".
   ''' </summary>
   Public Const gc_szHandicapFormat As String = "0.0;+0.0;0"
   ''' <summary>
   ''' Same three sections without decimals: 12 gives "12", -3 gives "+3" and 0 gives "0".
   ''' </summary>
   Public Const gc_szCHFormat As String = "0;+0;0"
   ''' <summary>
   ''' Pixel gap that CenterButtons leaves between adjacent buttons.
   ''' </summary>
   Public Const gc_nButtonSep As Integer = 8
   ''' <summary>
   ''' Minimum, maximum and a default that lies inside the range; the rating constants further down
   ''' follow the same pattern.
   ''' </summary>
   Public Const gc_nSlopeMin As Integer = 55
   Public Const gc_nSlopeMax As Integer = 155
   Public Const gc_nSlopeDefault As Integer = 113

#End Region

#Region "DB Constants"

   Public Const gc_szUsername As String = "GARMEREX Programs"
   Public Const gc_szPassword As String = "<password>"

#Region "Standard Constants"

   Public Const gc_szCompactProgram As String = "GHINCPDB.EXE"
   Public Const gc_szDBTemplateSuffix As String = "_Template"
   Public Const gc_szDBBackupSuffix As String = "_Backup"

#End Region

   Public Const gc_szExportZIPFilename = "GARMEREX_Scorecard_Export.ZIP"

#Region "Scorecard Constants"

   Public Const gc_szScorecardFile As String = "Scorecards.xml"
   Public Const gc_szScorecardLogosFile As String = "ScorecardsLogos.xml"
   Public Const gc_szScorecardTemplateFile As String = "ScorecardsTemplate.xml"
   Public Const gc_szScorecardDescriptions As String = "TPP2004Scorecards.xml"

#End Region

#End Region

#Region "Reporting Constants"

   ''' <summary>
   ''' With the page 11 wide and 8.5 high, these margins leave a printable area 10 wide (11 - 0.5 -
   ''' 0.5) and 8 high (8.5 - 0.25 - 0.25).
   ''' </summary>
   Public Const gc_sMarginLeft As Single = 0.5!
   Public Const gc_sMarginTop As Single = 0.25!
   Public Const gc_sMarginBottom As Single = 0.25!
   Public Const gc_sMarginRight As Single = 0.5!
   Public Const gc_sPageHeight As Single = 8.5!
   Public Const gc_sPageWidth As Single = 11.0!

#End Region

#End Region

#Region "Private Constants"

   Public Const gc_decNoIndex As Decimal = 999
   Public Const gc_decNoDiff As Decimal = 9999
   Public Const gc_dtDateNull As Date = #12/31/1899#

   Public Const gc_decRatingMin As Decimal = 50D
   Public Const gc_decRatingMax As Decimal = 80D
   Public Const gc_decRatingDefault As Decimal = 70D

#End Region

End Module
