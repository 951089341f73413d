Imports System.ComponentModel
''' <summary>
''' Side18 is 0, so an unset TPPSide value means Side18.
''' </summary>
Public Enum TPPSide
	<Description("18")> Side18 'used to display scores for both nines in one column
	Front 'used to display scores for 9 holes in one column
	Back
	Team
End Enum
