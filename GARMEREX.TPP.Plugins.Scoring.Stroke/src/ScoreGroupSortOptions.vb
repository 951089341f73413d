' Ways to order score groups; every option except Alphabetical carries a Description attribute
' holding its display text.
Imports System.ComponentModel

Public Enum ScoreGroupSortOptions As Integer
  Alphabetical = 0
  <Description("Entry Number")> EntryNumber = 1
  <Description("Starting Time/Tee")> StartingTime = 2
  <Description("Starting Tee/Time")> StartingTee = 3
  <Description("Score")> Score = 4
End Enum
