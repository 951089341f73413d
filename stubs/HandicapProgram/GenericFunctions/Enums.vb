' Stand-in for the GARMEREX Handicap Program (a host program of the maker, not rebuilt): the enums
' of CALSAVIAGenericFunctions.dll that GARMEREX.CALSAVIA.Interfaces reaches by name and value.
Namespace GARMEREX.CALSAVIA.Infrastructure

    Public Enum CALSAVIAGender
        Male = 0
        Female = 1
        Unknown = 2
    End Enum

    ''' <summary>
    ''' The values are the hole counts: GARMEREX.CALSAVIA.Interfaces passes 18 or 9 as well as the names.
    ''' </summary>
    Public Enum CALSAVIAHoles
        Unknown = 0
        Holes9 = 9
        Holes18 = 18
    End Enum

    Public Enum CALSAVIAScoreType
        Home = 0
        Away = 1
        Tournament = 2
        Penalty = 3
        Combined = 4
    End Enum

    Public Enum CALSAVIASide
        Side18 = 0
        SideFront9 = 1
        SideBack9 = 2
    End Enum

    ''' <summary>
    ''' A player's IndexType in the store.
    ''' </summary>
    Public Enum CALSAVIAHandicapType
        Regular = 0
        Local = 1
        Reduced = 2
    End Enum

End Namespace
