' Font converter that makes the property grid show a font as a single value with no expandable
' sub-properties. A private helper can cut a property descriptor collection down to the bold,
' underline, italic, strikeout, font and size entries.
Imports GARMEREX.Infrastructure.Utilities


Friend Class CFontConverter
    Inherits System.Drawing.FontConverter

    Public Overrides Function GetPropertiesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return False
    End Function

    Private Function GetDesiredProperties(ByVal objPDC As System.ComponentModel.PropertyDescriptorCollection) As System.ComponentModel.PropertyDescriptorCollection

        Dim i As Integer
        Dim curProp As System.ComponentModel.PropertyDescriptor
        Dim curpropName As String

        ' The index advances only when an entry is kept, because RemoveAt shifts the next entry
        ' into slot i. Names are upper-cased so the match ignores case, and the collection passed
        ' in is changed in place.
        While i < objPDC.Count
            curProp = objPDC(i)
            curpropName = curProp.DisplayName.ToUpper
            If curpropName = "BOLD" Or curpropName = "UNDERLINE" Or _
               curpropName = "ITALIC" Or curpropName = "STRIKEOUT" Or _
               curpropName = "FONT" Or curpropName = "SIZE" Then
                i += 1
            Else
                objPDC.RemoveAt(i)
            End If
        End While

        'return the modified properties        
        Return objPDC

    End Function

End Class
