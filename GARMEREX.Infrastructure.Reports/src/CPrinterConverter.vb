' Supplies the property grid with a fixed drop-down of installed printer names, read fresh from
' PrinterSettings.InstalledPrinters on each request. GetStandardValuesExclusive returning True
' limits the value to one of those names.
Imports GARMEREX.Infrastructure.Utilities


Friend Class CPrinterConverter
    Inherits System.ComponentModel.TypeConverter

    Public Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.Boolean

        Return True

    End Function

    Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection

        Dim sc As New System.Collections.Specialized.StringCollection
        Dim szPrinter As String

        ' Names are copied into a StringCollection in the order the system reports them. With no
        ' printers installed, the list is empty.
        For Each szPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            sc.Add(szPrinter)
        Next

        Return New StandardValuesCollection(sc)

    End Function

    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

End Class
