' Lets a Boolean property be shown and edited as the words Yes and No, such as in a property grid,
' instead of True and False. CanConvertFrom accepts strings, and ConvertFrom and ConvertTo map
' between the two words and Boolean values. Any other source or target type is handed to
' BooleanConverter.
Imports System.ComponentModel
Imports System.Globalization

Public Class GARMEREXBooleanConverterYesNo

    Inherits BooleanConverter

    Private Const mc_szBooleanTrue As String = "Yes"
    Private Const mc_szBooleanFalse As String = "No"

    Public Overloads Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, _
      ByVal objType As Type) As Boolean

        If objType Is GetType(String) Then
            Return True
        End If
        Return MyBase.CanConvertFrom(context, objType)

    End Function

    Public Overloads Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, _
      ByVal culture As CultureInfo, ByVal value As Object) As Object

        If value IsNot Nothing AndAlso value.GetType Is GetType(String) Then
            Dim szText As String = Convert.ToString(value)
            ' The match ignores case, so "yes" and "YES" both give True, and any other string
            ' gives False instead of raising an error.
            Return String.Compare(szText, mc_szBooleanTrue, True) = 0
        End If
        Return MyBase.ConvertFrom(context, culture, value)

    End Function

    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, _
         ByVal culture As CultureInfo, _
         ByVal value As Object, _
         ByVal objType As Type) As Object

        ' A Boolean becomes "Yes" or "No" and a string is returned unchanged; every other value or
        ' target type falls through to the base converter.
        If objType Is GetType(String) Then
            If value.GetType Is GetType(Boolean) Then
                Dim bValue As Boolean = Convert.ToBoolean(value)
                If bValue Then
                    Return mc_szBooleanTrue
                Else
                    Return mc_szBooleanFalse
                End If
            ElseIf value.GetType Is GetType(String) Then
                Return Convert.ToString(value)
            End If
        End If

        Return MyBase.ConvertTo(context, culture, value, objType)

    End Function

End Class
