''' <summary>
''' Enumerations shared by the report code, covering export targets, section and field kinds, value
''' formats, alignment, page breaks, logos and borders. Many values carry a Description attribute
''' with the user-facing text for that choice. Several enums are numbered to line up with another
''' enum, so a value converts by a cast or by simple arithmetic. ReportConcatSpecialty matches
''' ReportFieldSubTypes, ReportLogoField is built from ReportLogoPosition and ReportAssociationLogo,
''' ReportLineStyle matches ReportBorderStyle, and ReportFormats is split into blocks keyed by
''' ReportDataTypes. Renumbering any of these members breaks those conversions.
''' </summary>
Public Enum ReportExportFormats
    HTML
    PDF
    Excel
    RTF
    Word
    Text
    CSV
    TIFF
End Enum

Public Enum ImportExportModes
    Import
    Export
    ImportFromWeb
End Enum

''' <summary>
''' Has no access modifier, so at namespace level it defaults to Friend and can only be seen inside
''' this assembly.
''' </summary>
Enum ReportJoinType
    None
    InnerJoin
    LeftJoin
    RightJoin
End Enum

''' <summary>
''' Headers and footers mirror each other around Detail (3), so a header with value n pairs with the
''' footer 6 - n. For example, PageHeader 1 pairs with PageFooter 5.
''' </summary>
Public Enum ReportSectionType
    ReportHeader
    PageHeader
    GroupHeader
    Detail
    GroupFooter
    PageFooter
    ReportFooter
End Enum

Public Enum ReportFieldTypes
    <ComponentModel.Description("Data Field")> Database
    <ComponentModel.Description("Free Text")> FreeText
    <ComponentModel.Description("Line")> Line
    <ComponentModel.Description("Logo/Picture")> Logo
    <ComponentModel.Description("Speciality Field")> Specialty
    <ComponentModel.Description("Shape")> Shape
    <ComponentModel.Description("Pivot Table Field")> Pivot
    <ComponentModel.Description("Combination of Fields")> Concatenation
    <ComponentModel.Description("Calculated Field")> Calculated
End Enum

''' <summary>
''' Numbered 0 to 6, so CurrentDate is 2. The first two members, PageNumber 0 and PageNumberTotal 1,
''' are the values that ReportConcatSpecialty leaves out.
''' </summary>
Public Enum ReportFieldSubTypes
    <ComponentModel.Description("Current Page Number")> PageNumber
    <ComponentModel.Description("Total Page Count")> PageNumberTotal
    <ComponentModel.Description("Current Date")> CurrentDate
    <ComponentModel.Description("Current Time")> CurrentTime
    <ComponentModel.Description("Current Date and Time")> CurrentDateAndTime
    <ComponentModel.Description("Total Number of Rows")> TotalRows
    <ComponentModel.Description("Application Title")> ApplicationTitle
End Enum

''' <summary>
''' The numbering here differs from ReportFieldTypes: Specialty is 1 here but 4 there, and FreeText
''' is 2 here but 1 there. A value must therefore be mapped by name, not by casting, and only
''' Database (0) matches in both.
''' </summary>
Public Enum ReportConcatFieldType
    <ComponentModel.Description("Data Field")> Database
    <ComponentModel.Description("Speciality Field")> Specialty
    <ComponentModel.Description("Free Text")> FreeText
End Enum

Public Enum ReportConcatSpecialty
    ''' <summary>
    ''' Each value equals its ReportFieldSubTypes counterpart, so the two convert by casting. The
    ''' page number subtypes have no counterpart here.
    ''' </summary>
    <ComponentModel.Description("Current Date")> CurrentDate = ReportFieldSubTypes.CurrentDate
    ''' <summary>
    ''' A ReportFieldSubTypes value of 0 or 1 cast to this enum gives a number with no named member,
    ''' so a conversion has to check the value first.
    ''' </summary>
    <ComponentModel.Description("Current Time")> CurrentTime = ReportFieldSubTypes.CurrentTime
    <ComponentModel.Description("Current Date and Time")> CurrentDateAndTime = ReportFieldSubTypes.CurrentDateAndTime
    <ComponentModel.Description("Total Number of Rows")> TotalRows = ReportFieldSubTypes.TotalRows
    <ComponentModel.Description("Application Title")> ApplicationTitle = ReportFieldSubTypes.ApplicationTitle
End Enum

''' <summary>
''' By their descriptions, these values are conditions for showing an item's text. Each condition
''' tests whether the current item is populated, whether the item before it is, or both. Always is
''' 0, so it is the default.
''' </summary>
Public Enum ReportConcatText
    <ComponentModel.Description("Always")> Always
    <ComponentModel.Description("If Populated")> CurrentPopulated
    <ComponentModel.Description("If Empty")> CurrentEmpty
    <ComponentModel.Description("If Previous Item Populated")> PreviousPopulated
    <ComponentModel.Description("If Previous Item Empty")> PreviousEmpty
    <ComponentModel.Description("If Current and Previous Item Populated")> CurrentAndPreviousPopulated
    <ComponentModel.Description("If Current and Previous Item Empty")> CurrentAndPreviousEmpty
    <ComponentModel.Description("If Current or Previous Item Populated")> CurrentOrPreviousPopulated
    <ComponentModel.Description("If Current or Previous Item Empty")> CurrentOrPreviousEmpty
End Enum

Public Enum ReportDataTypes
    ''' <summary>
    ''' With Fixed at -1, String is 0 and GARMEREXNumber is 8. These numbers match the format blocks
    ''' in ReportFormats.
    ''' </summary>
    <ComponentModel.Description("System Data Types")> Fixed = -1
    ''' <summary>
    ''' The brackets let keywords such as String, Integer, Date and Boolean serve as member names.
    ''' They are written in code as ReportDataTypes.String and so on.
    ''' </summary>
    <ComponentModel.Description("Text")> [String]
    <ComponentModel.Description("Integer")> [Integer]
    <ComponentModel.Description("Numeric")> [Decimal]
    <ComponentModel.Description("Date")> [Date]
    <ComponentModel.Description("Time")> [Time]
    <ComponentModel.Description("True/False")> [Boolean]
    <ComponentModel.Description("Phone Numbers")> Phone
    <ComponentModel.Description("Zip Codes")> ZipCodes
    <ComponentModel.Description("GARMEREX Number")> GARMEREXNumber
End Enum

''' <summary>
''' Each data type's formats sit in a block of 10000 whose number is the ReportDataTypes value.
''' For example, DateMediumDate4 is 30010, 30010 \ 10000 = 3, and 3 is Date. The General formats
''' form block 0, which is String. Custom lies outside every block.
''' </summary>
Public Enum ReportFormats
    <ComponentModel.Description("No Formatting")> General = 0
    <ComponentModel.Description("Upper Case")> GeneralUpper
    <ComponentModel.Description("Lower Case")> GeneralLower
    <ComponentModel.Description("First Letter Only")> GeneralFirstOnly
    <ComponentModel.Description("First Letter Only (Upper Case)")> GeneralFirstOnlyUpper
    <ComponentModel.Description("First Letter Only (Lower Case)")> GeneralFirstOnlyLower
    <ComponentModel.Description("Remove First Letter")> GeneralRemoveFirst
    <ComponentModel.Description("Remove First Letter (Upper Case)")> GeneralRemoveFirstUpper
    <ComponentModel.Description("Remove First Letter (Lower Case)")> GeneralRemoveFirstLower
    ''' <summary>
    ''' The Integer formats run from 10000 to 10005 with no gaps. For example, IntegerPlusMinus is
    ''' 10002, which is offset 2 in its block.
    ''' </summary>
    <ComponentModel.Description("Fixed (1234)")> IntegerWithoutCommas = 10000
    <ComponentModel.Description("Standard (1,234)")> IntegerWithCommas
    <ComponentModel.Description("+/-/0 (Always Show Sign)")> IntegerPlusMinus
    <ComponentModel.Description("+/-/Even (To Par Values)")> IntegerPlusMinusEven
    <ComponentModel.Description("Currency ($123.00)")> IntegerCurrency
    <ComponentModel.Description("Currency ($123)")> IntegerCurrencyWhole
    <ComponentModel.Description("Fixed (1234.56)")> DecimalWithoutCommas = 20000
    <ComponentModel.Description("Standard (1,234.56)")> DecimalWithCommas
    ''' <summary>
    ''' This works out to 20001 + 2 = 20003, so 20002 is never used. From here on the Decimal
    ''' formats sit one place further into their block than the matching Integer formats. For
    ''' example, DecimalPlusMinus has offset 3, while IntegerPlusMinus has offset 2.
    ''' </summary>
    <ComponentModel.Description("+/-/0 (Always Show Sign)")> DecimalPlusMinus = DecimalWithCommas + 2
    <ComponentModel.Description("+/-/Even (To Par Values)")> DecimalPlusMinusEven
    <ComponentModel.Description("Currency ($123.45)")> DecimalCurrency
    <ComponentModel.Description("Currency ($123)")> DecimalCurrencyWhole
    ''' <summary>
    ''' These explicit values are not in source order. By number, 30000 is 01/01/1980, 30001 is
    ''' 01/01/80, 30002 is 1/1/1980 and 30003 is 1/1/80. Enum.GetValues returns values sorted by
    ''' number, not in the order listed here.
    ''' </summary>
    <ComponentModel.Description("Short Date (01/01/1980)")> DateShortDate4 = 30000
    <ComponentModel.Description("Short Date (1/1/1980)")> DateShortDate4_1 = 30002
    <ComponentModel.Description("Short Date (01/01/80)")> DateShortDate2 = 30001
    <ComponentModel.Description("Short Date (1/1/80)")> DateShortDate2_1 = 30003
    <ComponentModel.Description("Short Date, No Year (01/02)")> DateShortDate0 = 30004
    <ComponentModel.Description("Short Date, No Year (1/2)")> DateShortDate0_1 = 30005
    ''' <summary>
    ''' Within the Date block the tens digit picks the family: 3000x are short dates, 3001x are
    ''' medium dates (30010 to 30013) and 3002x are long dates (30020 to 30023).
    ''' </summary>
    <ComponentModel.Description("Medium Date (January 1, 2000)")> DateMediumDate4 = 30010
    <ComponentModel.Description("Medium Date (Jan 1, 2000)")> DateMediumDate4Short
    <ComponentModel.Description("Medium Date, No Year (January 1)")> DateMediumDateNoYear
    <ComponentModel.Description("Medium Date, No Year (Jan 1)")> DateMediumDateNoYearShort
    <ComponentModel.Description("Long Date (Sunday, January 1, 2000)")> DateLongDate = 30020
    <ComponentModel.Description("Long Date (Sun, Jan 1, 2000)")> DateLongDateShort
    <ComponentModel.Description("Long Date, No Year (Sunday, January 1)")> DateLongDateNoYear
    <ComponentModel.Description("Long Date, No Year (Sun, Jan 1)")> DateLongDateNoYearShort
    ''' <summary>
    ''' The tens digit picks the hour form: 4000x is H, 4001x is HH, 40020 is H24 and 40030 is HH24.
    ''' In the first two groups, the units digit picks no suffix (0), AM/PM (1) or A/P (2).
    ''' </summary>
    <ComponentModel.Description("H:MM (8:24)")> TimeHMM = 40000
    <ComponentModel.Description("H:MM AM/PM (8:24 AM)")> TimeHMMAMPM
    <ComponentModel.Description("H:MM A/P (8:24 a)")> TimeHMMAP
    <ComponentModel.Description("HH:MM (08:24)")> TimeHHMM = 40010
    <ComponentModel.Description("HH:MM AM/PM (08:24 AM)")> TimeHHMMAMPM
    <ComponentModel.Description("HH:MM A/P (08:24 a)")> TimeHHMMAP
    <ComponentModel.Description("H24:MM (8:24)")> TimeH24MM = 40020
    <ComponentModel.Description("HH24:MM (20:24)")> TimeHH24MM = 40030
    <ComponentModel.Description("Yes/No")> BooleanNoYes = 50000
    <ComponentModel.Description("True/False")> BooleanFalseTrue
    <ComponentModel.Description("On/Off")> BooleanOffOn
    <ComponentModel.Description("Am/Pro")> BooleanAmPro
    <ComponentModel.Description("(000) 000-0000")> PhoneLongFormat14 = 60000
    <ComponentModel.Description("000-000-0000")> PhoneLongFormat12
    <ComponentModel.Description("000-0000")> PhoneShortFormat
    <ComponentModel.Description("Zip Code (00000)")> ZipCode = 70000
    <ComponentModel.Description("Zip Code+4 (00000-0000)")> ZipCodePlus4
    <ComponentModel.Description("0000000")> GARMEREXNumber = 80000
    <ComponentModel.Description("0000-000")> GARMEREXNumberDash
    ''' <summary>
    ''' 99999999 \ 10000 = 9999, which is not any ReportDataTypes value, so a block lookup on Custom
    ''' finds no data type.
    ''' </summary>
    <ComponentModel.Description("Custom")> Custom = 99999999
End Enum

Public Enum ReportTextAlignment
    Left
    Center
    Right
    Justify
End Enum

Public Enum ReportVerticalAlignment
    Top
    Middle
    Bottom
End Enum

Public Enum ReportLineStyle
    ''' <summary>
    ''' Shares values with ReportBorderStyle, where Transparent and None are both 0. A line style
    ''' therefore converts to the border style of the same name by casting.
    ''' </summary>
    Solid = 1
    ''' <summary>
    ''' Casting a ReportBorderStyle back to this enum only gives a named member for values 0 to 5.
    ''' Double (6) and the thick styles (7 to 13) have no line counterpart.
    ''' </summary>
    Dash = 2
    DashDot = 4
    DashDotDot = 5
    Dot = 3
    Transparent = 0
End Enum

''' <summary>
''' BeforeAfter (3) equals Before Or After, so a bit test such as (value And After) &lt;&gt; 0 is
''' true for both After and BeforeAfter.
''' </summary>
Public Enum ReportPageBreak
    <ComponentModel.Description("None")> None
    <ComponentModel.Description("Before Group")> Before = 1
    <ComponentModel.Description("After Group")> After = 2
    <ComponentModel.Description("Before and After Group")> BeforeAfter = 3
End Enum

''' <summary>
''' The values rise with how much of the group the descriptions say is kept together: none, then the
''' first detail item, then the whole group.
''' </summary>
Public Enum ReportGroupTogether
    <ComponentModel.Description("None")> None
    <ComponentModel.Description("First Data Item")> FirstDetail = 1
    <ComponentModel.Description("Entire Group")> All = 2
End Enum

Public Enum ReportRepeat
    <ComponentModel.Description("Never")> None
    ''' <summary>
    ''' RepeatBoth (3) equals RepeatPage (1) Or RepeatColumn (2), so each break kind can be tested
    ''' as a single bit.
    ''' </summary>
    <ComponentModel.Description("On Page Break")> RepeatPage
    <ComponentModel.Description("On Column Break")> RepeatColumn
    <ComponentModel.Description("On Page or Column Break")> RepeatBoth
End Enum

Public Enum ReportLogoPosition
    <ComponentModel.Description("Logo 1")> Logo1
    <ComponentModel.Description("Logo 2")> Logo2
    <ComponentModel.Description("Logo 3")> Logo3
    <ComponentModel.Description("Logo 4")> Logo4
End Enum

''' <summary>
''' These values 0 to 4 index the five slots of CAssociationLogo, whose Count ignores Combined (0).
''' </summary>
Public Enum ReportAssociationLogo
    Combined
    Association1
    Association2
    Association3
    Association4
End Enum

Public Enum ReportLogoField
    ''' <summary>
    ''' The user-defined logos keep the ReportLogoPosition values 0 to 3.
    ''' </summary>
    <ComponentModel.Description("User-Defined 1")> UserDefinedLogo1 = ReportLogoPosition.Logo1
    <ComponentModel.Description("User-Defined 2")> UserDefinedLogo2 = ReportLogoPosition.Logo2
    <ComponentModel.Description("User-Defined 3")> UserDefinedLogo3 = ReportLogoPosition.Logo3
    <ComponentModel.Description("User-Defined 4")> UserDefinedLogo4 = ReportLogoPosition.Logo4
    ''' <summary>
    ''' Association1 is 1 + 3 = 4 and the next ones run to 7, so subtracting 3 gives the
    ''' ReportAssociationLogo value. AssociationCombined is 8, which does not map onto Combined
    ''' (0) that way.
    ''' </summary>
    <ComponentModel.Description("Association 1")> Association1 = ReportAssociationLogo.Association1 + 3
    <ComponentModel.Description("Association 2")> Association2
    <ComponentModel.Description("Association 3")> Association3
    <ComponentModel.Description("Association 4")> Association4
    <ComponentModel.Description("Association(s) Combined")> AssociationCombined
End Enum

Public Enum ReportLogoAlign
    TopLeft
    TopRight
    Center
    BottomLeft
    BottomRight
End Enum

Public Enum ReportLogoSize
    Clip
    Stretch
    Zoom
End Enum

Public Enum ReportShapeStyle
    Rectangle
    Ellipse
    RoundRect
End Enum

Public Enum ReportColumnDirection
    DownAcross
    AcrossDown
End Enum

''' <summary>
''' For values 1 to 6, adding 6 gives the thick variant of the same style. For example, Solid 1
''' becomes ThickSolid 7, Dot 3 becomes ThickDot 9, and Double 6 becomes ThickDouble 12.
''' ExtraThickSolid 13 has no base style. Values 0 to 5 match ReportLineStyle.
''' </summary>
Public Enum ReportBorderStyle
    Dash = 2
    DashDot = 4
    DashDotDot = 5
    Dot = 3
    [Double] = 6
    ExtraThickSolid = 13
    None = 0
    Solid = 1
    ThickDash = 8
    ThickDashDot = 10
    ThickDashDotDot = 11
    ThickDot = 9
    ThickDouble = 12
    ThickSolid = 7
End Enum
