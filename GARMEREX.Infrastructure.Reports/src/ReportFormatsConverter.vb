' The base converter is built for the ReportFormats enum. GetStandardValues swaps its list for
' whatever ArrayList FormatListingByDatatype returns for the edited field.
Imports GARMEREX.Infrastructure.Utilities


''' <summary>
''' Narrows the ReportFormats drop-down to the formats FormatListingByDatatype returns for the
''' edited field's available field.
''' </summary>
Public Class ReportFormatsConverter
    Inherits GARMEREXEnumConverter

    Public Sub New()
        MyBase.New(GetType(ReportFormats))
    End Sub

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection

        Dim al As ArrayList
        Dim objAvailableField As CAvailableField

        ' Only an instance whose exact type is CFieldDatabase or CFieldConcatItem supplies an
        ' available field. Any other instance, or a null context, passes Nothing to
        ' FormatListingByDatatype.
        If Not context Is Nothing Then
            If Not context.Instance Is Nothing Then
                If context.Instance.GetType() Is GetType(CFieldDatabase) Then
                    objAvailableField = CType(context.Instance, CFieldDatabase).AvailableField
                ElseIf context.Instance.GetType() Is GetType(CFieldConcatItem) Then
                    objAvailableField = CType(context.Instance, CFieldConcatItem).AvailableField
                End If
            End If
        End If

        al = FormatListingByDatatype(objAvailableField)
        Return New StandardValuesCollection(al)

    End Function

End Class
