' Phone number digit layouts; Description attributes show each grouping, and FormatNotSet has
' none.
Imports System.ComponentModel

Public Enum GARMEREXAttNumberFormat
	<Description("11 Digit: 1-(555)-555-5555")> Format11
	<Description("10 Digit: (555)-555-5555")> Format10
	<Description("8 Digit: 1-555-5555")> Format8
	<Description("7 Digit: 555-5555")> Format7
	FormatNotSet
End Enum
