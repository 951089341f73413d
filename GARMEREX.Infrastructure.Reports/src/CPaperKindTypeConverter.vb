' Drop-down converter for PaperKind values that builds its list from the paper sizes of the
' printer named on the CReport being edited. GetStandardValues reads the report's
' PrinterNameEntered, asks PrinterSettings for that printer's sizes and returns their kinds plus
' Custom. ConvertFrom turns the chosen text back into a PaperKind, and the exclusive flag keeps
' the grid to the listed values.
Imports System.Drawing.Printing
Imports GARMEREX.Infrastructure.Utilities


Friend Class CPaperKindTypeConverter
    Inherits System.ComponentModel.TypeConverter

    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Boolean

        Return True

    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection

        Dim objReport As CReport
        Dim objPaperSize As PaperSize
        Dim szPrinter As String
        Dim objPrinterSettings As Printing.PrinterSettings
        Dim objPaperKindArray As ArrayList

        ' The printer name is taken only when the instance's exact type is CReport. A derived type
        ' or a null context leaves szPrinter unset, and the default printer's sizes are listed.
        If Not context Is Nothing Then
            If Not context.Instance Is Nothing AndAlso context.Instance.GetType() Is GetType(CReport) Then
                objReport = CType(context.Instance, CReport)
                szPrinter = objReport.PrinterNameEntered
            End If
        End If

        objPrinterSettings = New Printing.PrinterSettings
        If Not StringEmpty(szPrinter) Then
            objPrinterSettings.PrinterName = szPrinter
        End If

        'The ArrayList is only needed because it does not support clear
        objPaperKindArray = New ArrayList

        With objPrinterSettings
            ' Any failure while enumerating paper sizes is swallowed, so the list still ends up
            ' holding Custom on its own.
            Try
                For Each objPaperSize In .PaperSizes
                    If objPaperSize.Kind <> PaperKind.Custom Then objPaperKindArray.Add(objPaperSize.Kind)
                Next
            Catch
            End Try
            ' Custom is skipped in the loop and added once here, so it appears exactly once
            ' however many custom sizes the printer reports. Sort then orders the kinds by the
            ' enum's numeric value.
            objPaperKindArray.Add(PaperKind.Custom)
            objPaperKindArray.Sort()
        End With

        Return New StandardValuesCollection(objPaperKindArray)

    End Function

    Public Overloads Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal Value As Object) As Object

        If Not Value Is Nothing AndAlso (Value.GetType() Is GetType(System.String)) Then
            ' Enum.Parse accepts a member name or a numeric string. If parsing fails, the Catch
            ' falls through and the function returns Nothing.
            Try
                Return CType([Enum].Parse(GetType(PaperKind), Convert.ToString(Value)), System.Drawing.Printing.PaperKind)
            Catch
            End Try

        Else
            Return MyBase.ConvertFrom(context, culture, Value)

        End If

    End Function

    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        'Base method returns false
        Return True
    End Function

    Public Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
        'CanConvertFrom will return TypeError if this is not included.
        Return True

    End Function

End Class
