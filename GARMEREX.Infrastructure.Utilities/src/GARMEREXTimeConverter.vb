' Converts typed time text into a DateTime and back for TypeConverter clients such as a property
' grid. Text is parsed against six hour:minute patterns, 12-hour with or without a designator and
' 24-hour, and values are shown as lowercase "h:mm tt". Other types fall back to the base
' TypeConverter. IsValid repeats the same parse but with the current culture rather than the
' culture passed in.
Imports System.ComponentModel
Imports System.Globalization

Public Class GARMEREXTimeConverter
	Inherits TypeConverter
	
	Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal objType As Type) As Boolean
		
		'-- string can be converted to date/time
		If objType Is GetType(String) Then Return True
		
		Return MyBase.CanConvertFrom(context, objType)
	End Function
	
	Public Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
		
		If value.GetType Is GetType(String) Then
			Try
				Dim sz As String = Convert.ToString(value)
				' ParseExact tries each pattern, so "7:30 PM", "07:30" and "19:30" all parse. With
				' no date fields, the result carries the current day.
				Dim aszFmt() As String = New String() {"hh:mm tt", "hh:mm", "h:mm tt", "h:mm", "H:mm", "HH:mm"}
				Dim dt As DateTime
				
				'-- perform parsing as necessary
				dt = DateTime.ParseExact(sz, aszFmt, culture, DateTimeStyles.AllowWhiteSpaces)
				
				'-- return the parsed result...
				Return dt
			Catch oEx As Exception
				'-- bad input. try again
				Throw New Exception("Please enter a valid time and try again.")
			End Try
		Else
			Return MyBase.ConvertFrom(context, culture, value)
		End If
		
	End Function
	
	Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal objType As Type) As Boolean
		'-- date/times can be converted to a string. that's pretty cool.
		If objType Is GetType(String) Then Return True
		
		Return MyBase.CanConvertTo(context, objType)
	End Function
	
	Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal objType As Type) As Object
		
		If objType Is GetType(String) Then
			' Under a culture whose PM designator is "PM", 19:05 is shown as "7:05 pm".
			Return Convert.ToDateTime(value).ToString("h:mm tt").ToLower
		Else
			Return MyBase.ConvertTo(context, culture, value, objType)
		End If
		
	End Function
	
	' Overrides the IsValid method of TypeConverter.
	Public Overrides Function IsValid(ByVal context As ITypeDescriptorContext, ByVal value As Object) As Boolean

		If value.GetType Is GetType(String) Then

			' Convert the object back.
			Try
				Dim sz As String = Convert.ToString(value)
				Dim aszFmt() As String = New String() {"hh:mm tt", "hh:mm", "h:mm tt", _
												"h:mm", "H:mm", "HH:mm"}
				Dim dt As DateTime

				' Only success matters here, so the parsed value is discarded.
				dt = DateTime.ParseExact(sz, aszFmt, CultureInfo.CurrentCulture, _
						DateTimeStyles.AllowWhiteSpaces)

				Return True

			Catch oEx As Exception
				Return False
			End Try

		End If

		' Values that are not strings are reported invalid instead of being passed to the base
		' class.
		Return False

	End Function
	
End Class
