' Enumerations for inquiry options; the Description attributes carry the short code or display
' text for each value.
Imports System.ComponentModel
Public Enum InquiryGender
    Male = 0
    Female = 1
End Enum

Public Enum InquiryHoles
    Holes18 = 18
    Holes9 = 9
End Enum

Public Enum InquiryHITypes
    <Description("")>
    Normal = 0

    <Description("L")>
    Local18 = 1

    <Description("N")>
    Normal9 = 2

    <Description("J")>
    Local9 = 3

    <Description("M")>
    Modified = 4

    <Description("R")>
    Reduced = 5

    <Description("WD")>
    Withdrawn = 6

    <Description("NR")>
    Reduced9Hole = 7

End Enum

''' <summary>
''' Chooses how ReconcileCache picks among several rows for one number: a dialog when differentials
''' differ, a dialog always, the newest revision, or the lowest index.
''' </summary>
Public Enum InquiryMultipleSelector
    <Description("Select from List (if H.I. Different)")>
    PromptDiff = 0

    <Description("Select from List")>
    Prompt = 1

    <Description("Latest Revision")>
    RevisionDate = 2

    <Description("Lowest H.I.")>
    LowestHI = 3
End Enum
