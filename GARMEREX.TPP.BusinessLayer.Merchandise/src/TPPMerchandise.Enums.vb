' Enumerations for prize type, merchandise significance and a sentinel value, with Description
' attributes carrying display text.
Imports GARMEREX.TPP.Infrastructure
Imports System.ComponentModel

Public Enum TPPPrizeTypes
    <Description("Points")> Points
    <Description("Amount")> Dollars
    <Description("Merchandise")> Merchandise
    <Description("Either")> Either
End Enum


Public Enum TPPMerchandiseSignificance
    <Description("Gross")> Gross
    <Description("Net")> Net
    <Description("Same")> Equal
    <Description("Points to Merit")> PointsToMerit
End Enum

Public Enum TPPMerchandiseConstants
    ''' <summary>
    ''' Int32.MaxValue, so Unranked compares greater than any other Integer rank.
    ''' </summary>
    Unranked = System.Int32.MaxValue
End Enum
