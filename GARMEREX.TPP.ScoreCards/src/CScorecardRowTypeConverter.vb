Imports System.ComponentModel
''' <summary>
''' Shows a ScorecardRowItem in the grid as its Description text. With CanConvertFrom False the text
''' cannot be edited, and with no standard values there is no drop-down.
''' </summary>
Friend Class CScorecardRowTypeConverter
    Inherits TypeConverter

    Public Sub New()
    End Sub

    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function

    ' We also need to set GetStandardValuesExclusive to true to let the property grid 
    ' know we want a drop down list that is restricted to only what the browser is asking for.
    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        Return False
    End Function

    Public Overloads Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal t As Type) As Boolean
        Return False
    End Function

    Public Overloads Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        Return True
    End Function

    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destType As System.Type) As Object
        ' The type check is exact, so subclasses of ScorecardRowItem go to the base conversion.
        If destType Is GetType(String) AndAlso value IsNot Nothing AndAlso value.GetType() Is GetType(ScorecardRowItem) Then
            Dim objRow As ScorecardRowItem = CType(value, ScorecardRowItem)
            Return objRow.Description()
        Else
            Return MyBase.ConvertTo(context, culture, value, destType)
        End If
    End Function

End Class
