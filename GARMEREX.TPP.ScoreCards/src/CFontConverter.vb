Option Strict On
Option Explicit On
Imports System
Imports System.ComponentModel	
''' <summary>
''' This font converter avoids the font dialog
'''  showing up as a separate entity. The controls with fonts
'''  only show as a single property.
''' </summary>
Friend Class CFontConverter
    Inherits FontConverter
    Sub New()
    End Sub
    Public Overrides Function GetPropertiesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        ' Hide the expansion arrow
        GetPropertiesSupported = False
    End Function
    Private Function GetDesiredProperties(ByVal objPDC As PropertyDescriptorCollection) As PropertyDescriptorCollection
        ' Remove unwanted descriptors so that they don't even 
        ' appear in the grid.
        Dim i As Int32
        Dim objPD As PropertyDescriptor
        Dim sUpper As String
        i = 0
        ' The index only advances on a kept item, because RemoveAt shifts the next descriptor
        ' down into slot i and advancing after a removal would skip it.
        Do While i < objPDC.Count
            objPD = objPDC.Item(i)
            ' Matching is on the upper-cased display name, so the case of the name does not
            ' matter.
            sUpper = objPD.DisplayName.ToUpper
            Select Case sUpper
                Case "BOLD", "UNDERLINE", "ITALIC", "STRIKEOUT", "FONT", "SIZE"
                    ' keep these
                    i = i + 1
                Case Else
                    ' toss the rest
                    objPDC.RemoveAt(i)
            End Select
        Loop
        ' The collection passed in is changed in place and returned, not copied.
        GetDesiredProperties = objPDC
    End Function
End Class
