Option Explicit On 
Option Strict On

Imports System
Imports System.Data.OleDb
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel.TypeConverter
Imports System.Drawing.Design
Imports System.Windows.Forms
Imports System.Windows.Forms.Design
Imports DataDynamics.ActiveReports

Imports GARMEREXUserControls.General
Imports GARMEREXUserControls.frmGARMEREXParentForm
Imports GARMEREX.Data.Utilities
Imports GARMEREX.Infrastructure.Utilities
Imports GARMEREX.Infrastructure.ADO
Imports GARMEREX.Infrastructure.Windows.Forms
Imports GARMEREX.Infrastructure.Windows.Forms.Utilities

''' <summary>
''' Modal property-grid editor for the Items of a CFieldConcat. It opens frmFieldConcatEditor
''' and writes the edited collection back only when the dialog ends with OK.
''' </summary>
Friend Class CFieldConcatItemsEditor
    Inherits UITypeEditor

    Public Sub New()
    End Sub

    'Called to edit the value of a type using a dialog box
    '
    'Parameters:
    '  context	An ITypeDescriptorContext that can be used to gain additional context information
    '  provider A service provider object through which editing services may be obtained
    '  value		An instance of the value being edited
    '
    'Returns:	The new value of the object.  If the value of the object hasn't changed this should return the old value
    '
    Public Overloads Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        Try
            ' The exact type test sends subclasses of CFieldConcat, and a null instance, to
            ' the base editor.
            If Not context.Instance Is Nothing AndAlso context.Instance.GetType Is GetType(CFieldConcat) Then

                Dim objConcatField As CFieldConcat = CType(context.Instance, CFieldConcat)

                Dim edSvc As IWindowsFormsEditorService = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
                Using gtyEditor As New frmFieldConcatEditor(objConcatField)

                    If edSvc.ShowDialog(gtyEditor) = System.Windows.Forms.DialogResult.OK Then
                        Dim objConcatItems As CFieldConcatItems = gtyEditor.ConcatItems
                        ' Writing through the property descriptor, not only returning the value,
                        ' makes the Items setter run on the field itself.
                        context.PropertyDescriptor.SetValue(objConcatField, objConcatItems)
                        Return objConcatItems
                    Else

                        'Must return the original value!
                        Return objConcatField.Items
                    End If
                End Using
            Else
                Return MyBase.EditValue(context, provider, value)
            End If
        Catch ex As Exception
            ' Any failure, including a missing editor service, surfaces as a ReportEngineException
            ' wrapping the original.
            Throw New ReportEngineException(ex)
        End Try
    End Function 'EditValue

    'Gets the editor style
    '
    'Parameters:
    '  context	An ITypeDescriptorContext that can be used to gain additional context information
    '
    'Returns:	A UITypeEditorEditStyle value that indicates the style of editor used by EditValue. 
    '			 If the UITypeEditor does not support this method, then GetEditStyle will return None.
    '
    Public Overloads Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        ' Modal style makes the grid show an ellipsis button that calls EditValue.
        Return UITypeEditorEditStyle.Modal
    End Function 'GetEditStyle
End Class 'CFieldConcatItemsEditor

''' <summary>
''' Display-only converter: the grid shows the items' Description and never parses typed text
''' back into a collection.
''' </summary>
Friend Class CFieldConcatItemsEditorTypeConverter
    Inherits TypeConverter

    Public Sub New()
    End Sub

    Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return False
    End Function 'GetStandardValuesSupported

    Public Overloads Overrides Function GetStandardValuesExclusive(ByVal context As ITypeDescriptorContext) As Boolean
        Return False
    End Function 'GetStandardValuesExclusive

    Public Overloads Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        ' Returning False keeps the grid cell from accepting typed text, so items change only
        ' through the modal editor.
        Return False
    End Function 'CanConvertFrom

    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        ' Exact type check; any other value goes to the base conversion.
        If Not value Is Nothing AndAlso value.GetType Is GetType(CFieldConcatItems) Then
            Dim objFieldConcatItems As CFieldConcatItems = CType(value, CFieldConcatItems)
            Return objFieldConcatItems.Description
        Else
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End If
    End Function 'ConvertTo

    'Returns whether this converter can convert the object to the specified type, using the specified context.
    '
    Public Overloads Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        Return True
    End Function 'CanConvertTo
End Class 'CFieldConcatItemsEditorTypeConverter
