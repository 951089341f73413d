Imports System.Globalization

Public Class General
	
	''' <summary>
	''' Sentinels meaning "no index" and "no differential"; the converters below pass them through
	''' unchanged.
	''' </summary>
	Private Const mc_decNoIndex As Decimal = 999
	Private Const mc_decNoDiff As Decimal = 9999
	Private Const mc_szNoIndex As String = "NH"
	''' <summary>
	''' A plus handicap is stored negative and shown with a sign: 12.4 gives "12.4", -2.3 gives
	''' "+2.3", zero gives "0".
	''' </summary>
	Private Const mc_szHandicapFormat As String = "0.0;+0.0;0"
	Private Const mc_szCHFormat As String = "0;+0;0"
	
	Public Shared Function CalculateAge(ByVal dt As DateTime) As Integer
		Return CalculateAge(dt, DateTime.Today)
	End Function
	
	''' <summary>
	''' Counts full years completed by dtStart; time of day is ignored. Someone born on 29 February
	''' gains a year only on 1 March in non-leap years.
	''' </summary>
	Public Shared Function CalculateAge(ByVal dtBirth As DateTime, ByVal dtStart As DateTime) As Integer
		Dim nAge As Integer
		
		'-- take a best guess with the assumption that the year will derive
		'-- the age by itself.
		nAge = dtStart.Year - dtBirth.Year
		
		'-- a more refined result, consideration for the distance between the
		'-- month of the birthday and the day of the birthday relative to the
		'-- current (system) time.
		Select Case dtBirth.Month
			Case Is > dtStart.Month
				nAge -= 1
			Case dtStart.Month
				If dtBirth.Day > dtStart.Day Then
					nAge -= 1
				End If
		End Select
		
		Return nAge
	End Function
	
	''' <summary>
	''' Parts shared by both dates are printed once. Month names follow the current culture, and
	''' dtEnd is not checked to come after dtBegin.
	''' </summary>
	Public Shared Function DateRangeDisplay(ByVal dtBegin As DateTime, ByVal dtEnd As DateTime) As String
		
		If dtBegin.Year = dtEnd.Year Then
			If dtBegin.Month = dtEnd.Month Then
				If dtBegin.Day = dtEnd.Day Then
					'-- Month D, YYYY
					Return dtBegin.ToString("MMMM d, yyyy")
				Else
					'-- Month D-D, YYYY
					Return String.Format("{0} {1}-{2}, {3}", dtBegin.ToString("MMMM"), dtBegin.Day, dtEnd.Day, dtBegin.Year)
				End If
			Else
				'-- Month D-Month D, YYYY
				Return String.Format("{0}-{1}", dtBegin.ToString("MMMM d"), dtEnd.ToString("MMMM d, yyyy"))
			End If
		Else
			'-- Month D, YYYY-Month D, YYYY
			Return String.Format("{0}-{1}", dtBegin.ToString("MMMM d, yyyy"), dtEnd.ToString("MMMM d, yyyy"))
		End If
		
	End Function
	
	''' <summary>
	''' The text is lowercased first because ToTitleCase leaves all-capital words unchanged.
	''' </summary>
	Public Shared Function ToProperCase(ByVal szName As String) As String
		Dim objTI As TextInfo
		
		If Not szName Is Nothing Then
			'-- get the thread-specific culture text-formatting information
			'-- should we use the UICulture-based to satisfy language differences?
			objTI = CultureInfo.CurrentCulture.TextInfo
			
			'-- duplicate the name. handle those pesty contary ucase characters
			szName = szName.Replace("'", "' ").ToLower
			' The inserted space makes the letter after an apostrophe start a word, so "o'neil"
			' becomes "O'Neil". Any "' " already in the input also loses its space.
			szName = objTI.ToTitleCase(szName)
			szName = szName.Replace("' ", "'")
		End If
		
		Return szName
	End Function
	
	Public Shared Function StringEmpty(ByVal sz As String) As Boolean
		Return (sz Is Nothing OrElse sz.Length = 0)
	End Function
	
	Public Shared Function EnumeratedTypeGetDescription(ByVal value As [Enum]) As String
		Dim objFI As System.Reflection.FieldInfo
		Dim objAttr() As System.ComponentModel.DescriptionAttribute
		
		objFI = value.GetType().GetField(value.ToString())
		objAttr = CType(objFI.GetCustomAttributes(GetType(System.ComponentModel.DescriptionAttribute), False), System.ComponentModel.DescriptionAttribute())
		
		' Falls back to the member name when there is no Description attribute.
		If objAttr.Length > 0 Then
			Return objAttr(0).Description
		End If
		
		Return value.ToString()
	End Function
	
	''' <summary>
	''' Truncates toward zero: 2.37 with 1 digit gives 2.3, and -2.37 gives -2.3. The arithmetic is
	''' done in Double.
	''' </summary>
	Public Shared Function TruncateValue(ByVal decValue As Decimal, ByVal nDigits As Integer) As Decimal
		Dim dblFactor As Double
		
		'-- build the mathematic base for the number of digits
		dblFactor = Math.Pow(10, nDigits)
		
		If decValue >= 0 Then
			'-- compute the number-of-digits place
			'-- (floor value-to-be-truncated[base, digits])/base
			Return CDec(Math.Floor(CDbl(decValue) * dblFactor) / dblFactor)
		Else
			'-- reverse for computation of negative numbers
			Return CDec(Math.Ceiling(CDbl(decValue) * dblFactor) / dblFactor)
		End If
		
	End Function
	
	
	Public Shared Function TruncateValue(ByVal dblValue As Double, ByVal nDigits As Integer) As Double
		Dim dblFactor As Double
		
		'-- build the mathematic base for the number of digits
		dblFactor = Math.Pow(10, nDigits)
		
		If dblValue < 0 Then
			'-- reverse for computation of negative numbers
			Return Math.Ceiling(dblValue * dblFactor) / dblFactor
		Else
			'-- compute the number-of-digits place
			'-- (floor value-to-be-truncated[base, digits])/base
			Return Math.Floor(dblValue * dblFactor) / dblFactor
		End If
		
	End Function
	
	''' <summary>
	''' Rounds half away from zero: 2.25 gives 2.3, and -2.25 gives -2.3.
	''' </summary>
	Public Shared Function MathRoundValue(ByVal decValue As Decimal, ByVal nDigits As Integer) As Decimal
		Dim dblFactor As Double
		Dim bNegative As Boolean
		
		'-- build the mathematic base for the number of digits
		dblFactor = Math.Pow(10, nDigits)
		
		bNegative = (decValue < 0)
		If bNegative Then decValue = -decValue
		
		decValue = CDec(Math.Floor(CDbl(decValue) * dblFactor + 0.5) / dblFactor)
		
		If bNegative Then decValue = -decValue
		
		Return decValue
	End Function
	
	Public Shared Function MathRoundValue(ByVal dblValue As Double, ByVal nDigits As Integer) As Double
		Dim dblFactor As Double
		Dim bNegative As Boolean
		
		'-- build the mathematic base for the number of digits
		dblFactor = Math.Pow(10, nDigits)
		
		bNegative = (dblValue < 0)
		If bNegative Then dblValue = -dblValue
		
		dblValue = CDec(Math.Floor(dblValue * dblFactor + 0.5) / dblFactor)
		
		If bNegative Then dblValue = -dblValue
		
		Return dblValue
	End Function
	
	
	''' <summary>
	''' Rounds half upward, unlike MathRoundValue: 2.25 gives 2.3, but -2.25 gives -2.2.
	''' </summary>
	Public Shared Function RoundUpValue(ByVal dblValue As Double, ByVal nDigits As Integer) As Double
		Dim dblMult As Double
		
		'-- build the mathematic base for the number of digits
		dblMult = Math.Pow(10, nDigits)
		
		Return Math.Floor(dblValue * dblMult + 0.5) / dblMult
	End Function
	
	Public Shared Function RoundUpValue(ByVal decValue As Decimal, ByVal nDigits As Integer) As Decimal
		Dim dblMult As Double
		
		'-- build the mathematic base for the number of digits
		dblMult = Math.Pow(10, nDigits)
		
		Return CDec(Math.Floor(CDbl(decValue) * dblMult + 0.5) / dblMult)
	End Function
	
	
	Public Shared Function HandicapIndexFormat(ByVal decIndex As Decimal, _
			Optional ByVal szSuffix As String = Nothing) As String
		
		' A non-empty suffix takes the place of "NH"; otherwise the suffix is appended to the
		' number.
		If decIndex >= mc_decNoIndex Then
			If szSuffix Is Nothing OrElse szSuffix.Length = 0 Then
				Return mc_szNoIndex
			Else
				Return szSuffix
			End If
		Else
			Return decIndex.ToString(mc_szHandicapFormat) & szSuffix
		End If
		
	End Function
	
	Public Shared Function CourseHandicapFormat(ByVal nCH As Integer) As String
		If nCH >= 999 Then
			Return mc_szNoIndex
		Else
			Return nCH.ToString(mc_szCHFormat)
		End If
	End Function
	
	
	''' <summary>
	''' Example: 151 gives 151 x 0.96 = 144.96, truncated to 144, then divided by 10 for 14.4.
	''' </summary>
	Public Shared Function HandicapIndexFromTotalDifferential(ByVal decDiff As Decimal) As Decimal
		If decDiff = mc_decNoDiff Then
			Return mc_decNoIndex
		Else
			Return Decimal.Truncate(CDec(decDiff * 0.96)) / 10D
		End If
	End Function
	
	Public Shared Function TotalDifferentialFromIndex(ByVal decIndex As Decimal) As Decimal
		If decIndex = mc_decNoIndex Then
			Return mc_decNoDiff
		Else
			' No truncation on this side, so a round trip is not exact: 151 becomes 14.4, which
			' gives back 150.
			Return CDec(decIndex / 0.096)
		End If
	End Function
	
	''' <summary>
	''' A leading plus sign marks a plus handicap, stored negative: "+2.3" becomes -2.3. Invalid
	''' input and "NH" both give 999. The UI culture supplies the number format.
	''' </summary>
	Public Shared Function HandicapIndexFromString(ByVal szIndex As String) As Decimal
		Dim nfo As NumberFormatInfo
		Dim adbl As NumberStyles
		Dim dblResult As Double
		
		If HandicapIndexValid(szIndex) Then
			nfo = Threading.Thread.CurrentThread.CurrentUICulture.NumberFormat
			adbl = NumberStyles.Number
			
			If Double.TryParse(szIndex, adbl, nfo, dblResult) Then
				If String.Compare(szIndex.Substring(0, 1), nfo.PositiveSign, True) = 0 Then
					dblResult *= -1D
				End If
				
				Return CDec(dblResult)
			Else
				'-- should never get here
				Return mc_decNoIndex
			End If
		Else
			Return mc_decNoIndex
		End If
	End Function
	
	Public Shared Function HandicapIndexValid(ByVal szIndex As String) As Boolean
		Dim nfo As NumberFormatInfo
		Dim adbl As NumberStyles
		Dim dblResult As Double
		
		nfo = Threading.Thread.CurrentThread.CurrentUICulture.NumberFormat
		adbl = NumberStyles.Number
		
		Dim aszPos() As String = New String() {nfo.PositiveSign, String.Empty}
		
		If Double.TryParse(szIndex, adbl, nfo, dblResult) Then
			If szIndex.Substring(0, 1) = nfo.PositiveSign Then
				dblResult *= -1D
			End If
			
			' Accepted stored values run from -9.9 ("+9.9") up to, but not including, 99.9.
			If dblResult >= 99.9 OrElse dblResult < -9.9 Then
				'-- out of lower bounds
				Return False
			ElseIf szIndex.IndexOf(nfo.NumberDecimalSeparator) = -1 Then
				'-- decimal was left off, treat as integer
				Return True
			Else
				'-- with a decimal specified, ensure that the index has, at most,
				'-- two digits. if negative or positive fractional is indicated,
				'-- we are okay.
				Return (szIndex.Length - szIndex.IndexOf(nfo.NumberDecimalSeparator)) <= 2
			End If
		Else
			' Unparsable text, including Nothing or empty, is valid only when it is "NH", ignoring
			' case.
			Return (String.Compare(szIndex, mc_szNoIndex, True) = 0)
		End If
	End Function
	
	Public Shared Function HandicapIndex18To9(ByVal dec18 As Decimal) As Decimal
		If dec18 = mc_decNoIndex Then
			Return mc_decNoIndex
		Else
			' Example: 12.5 halves to 6.25 and rounds half up to 6.3. Doubling that back gives
			' 12.6, not 12.5.
			Return RoundUpValue(dec18 / 2, 1)
		End If
	End Function
	
	Public Shared Function TotalDifferential18To9(ByVal dec18 As Decimal) As Decimal
		If dec18 = mc_decNoDiff Then
			Return mc_decNoDiff
		Else
			Return RoundUpValue(dec18 / 2, 1)
		End If
	End Function
	
	Public Shared Function HandicapIndex9to18(ByVal dec9 As Decimal) As Decimal
		If dec9 = mc_decNoIndex Then
			Return mc_decNoIndex
		Else
			Return dec9 * 2
		End If
	End Function
	
	Public Shared Function TotalDifferential9to18(ByVal dec9 As Decimal) As Decimal
		If dec9 = mc_decNoDiff Then
			Return mc_decNoDiff
		Else
			Return dec9 * 2
		End If
	End Function
	
	Public Shared Function CourseHandicapCalculate(ByVal decHI As Decimal, ByVal nSlope As Integer) As Integer
		' Example: index 12.4 at slope 130 gives 1612 / 113 = 14.27, rounded to 14.
		Return CInt(RoundUpValue((decHI * nSlope) / 113D, 0))
	End Function
	
End Class
