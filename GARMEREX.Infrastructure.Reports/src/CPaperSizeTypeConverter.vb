Imports System.ComponentModel
Imports GARMEREX.Infrastructure.Utilities

''' <summary>
''' Drop-down converter for a report's paper size. It lists the custom paper sizes of the report's
''' printer, or of the default printer when no printer is entered.
''' </summary>
Friend Class CPaperSizeTypeConverter      
    Inherits TypeConverter

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As System.Boolean
        Return True
    End Function
    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As StandardValuesCollection

        Dim szPrinter As String
        Dim objPrinterSettings As System.Drawing.Printing.PrinterSettings
        Dim objReport As CReport
        Dim objPaperSize As System.Drawing.Printing.PaperSize
        Dim objPaperSizeArray As ArrayList

        If Not context Is Nothing Then
            ' This is an exact type match, so a subclass of CReport falls back to the default
            ' printer.
            If Not context.Instance Is Nothing AndAlso context.Instance.GetType() Is GetType(CReport) Then
                objReport = CType(context.Instance, CReport)
                szPrinter = objReport.PrinterNameEntered
            End If
        End If

        ' A new PrinterSettings targets the default printer until PrinterName is set.
        objPrinterSettings = New System.Drawing.Printing.PrinterSettings
        If Not StringEmpty(szPrinter) Then
            objPrinterSettings.PrinterName = szPrinter
        End If

        'The ArrayList is only needed because it does not support clear
        objPaperSizeArray = New ArrayList
        'Add a null element for building of "<Custom Paper Size>" behavior
        objPaperSizeArray.Add(Nothing)
        With objPrinterSettings
            ' Besides the leading Nothing entry, only custom kinds are listed; the name test
            ' ignores case.
            For Each objPaperSize In .PaperSizes
                'add the PaperSize to the collection if the kind is custom
                If objPaperSize.Kind = System.Drawing.Printing.PaperKind.Custom AndAlso _
                   (0 <> [String].Compare(objPaperSize.PaperName, CReport.gc_szReportCustomSize, True)) Then
                    objPaperSizeArray.Add(objPaperSize)
                End If
            Next
        End With
        'Pass PaperSize values back
        Return New StandardValuesCollection(objPaperSizeArray)

    End Function

    ''' <summary>
    ''' Looks up the text among the current printer's paper names. Text matching no paper name
    ''' returns Nothing, which ConvertTo shows again as "&lt;Custom Paper Size&gt;".
    ''' </summary>
    Public Overloads Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal Value As Object) As Object
        'Convert from a string to a PaperSize object
        If Not Value Is Nothing AndAlso (Value.GetType() Is GetType(System.String)) Then
            Dim objPaperSize As System.Drawing.Printing.PaperSize
            Dim objPrSet As System.Drawing.Printing.PrinterSettings
            Dim szPrinter As String
            Dim objReport As CReport

            objPrSet = New System.Drawing.Printing.PrinterSettings
            If Not context Is Nothing Then
                If Not context.Instance Is Nothing AndAlso context.Instance.GetType() Is GetType(CReport) Then
                    objReport = CType(context.Instance, CReport)
                    szPrinter = objReport.PrinterNameEntered
                End If
            End If
            If Not StringEmpty(szPrinter) Then
                objPrSet.PrinterName = szPrinter
            End If
            'Convert from a string of "<Custom Paper Size>" to the PaperSize object
            For Each objPaperSize In objPrSet.PaperSizes
                ' The comparison ignores case, and the first matching paper wins when names
                ' repeat.
                If [String].Compare(Convert.ToString(Value), objPaperSize.PaperName, True) = 0 Then
                    Return objPaperSize
                End If
            Next
            Return Nothing
        Else
            Return MyBase.ConvertFrom(context, culture, Value)
        End If
    End Function


    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, _
                               ByVal culture As System.Globalization.CultureInfo, _
                               ByVal Value As Object, _
                               ByVal destinationType As System.Type) As Object

        ' Only the paper name is kept as text, so the value survives a round trip only if
        ' ConvertFrom finds that name on the current printer.
        If Not Value Is Nothing AndAlso Value.GetType() Is GetType(System.Drawing.Printing.PaperSize) Then
            Return CType(Value, System.Drawing.Printing.PaperSize).PaperName

        ElseIf Value Is Nothing Then
            'If passed null, return a string of "<Custom Paper Size>" so the property 
            'Paper.Size displays "<Custom Paper Size>" like Word 2002
            Return "<Custom Paper Size>"

        Else
            Return MyBase.ConvertTo(context, culture, Value, destinationType)

        End If

    End Function

    ''' <summary>
    ''' Only listed values can be chosen, so free text cannot be typed.
    ''' </summary>
    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' This returns True for every source type; values that are not strings go to the base
    ''' ConvertFrom.
    ''' </summary>
    Public Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean

        'CanConvertFrom will return TypeError if this is not 
        '  included when a drop-down is used           
        Return True

    End Function

    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        Return True
    End Function

End Class
