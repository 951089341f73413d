' Score types, each with a Description attribute giving a readable name; the members run from 0
' upwards in the order listed.
Imports System.ComponentModel
Public Enum TPPScoreType
    <Description("Gross/Net")> GrossNet
    <Description("Stableford")> Stableford
    <Description("Chicago")> Chicago
    <Description("Match")> Match
    <Description("No Score")> NoScore
    <Description("Stableford (Handicap Off Individual Hole)")> Stbl_HndOff_IndHole
    <Description("ESC Score")> ESCScore
End Enum
