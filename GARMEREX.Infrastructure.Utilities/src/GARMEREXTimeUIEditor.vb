Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Public Class GARMEREXTimeUIEditor
	Inherits UITypeEditor

	' Variables to control the UI editor.
	Private edSvc As IWindowsFormsEditorService = Nothing

	Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, _
				ByVal provider As IServiceProvider, ByVal value As Object) As Object

		If Not context Is Nothing AndAlso Not context.Instance Is Nothing _
					AndAlso Not provider Is Nothing Then

			' Retrieve an IWindowsFormsEditorService object from
			' the IServiceProvider object.
			edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)

			If Not edSvc Is Nothing Then

				' Create a DateTimePicker and populate it.
				Dim lst As DateTimePicker = New DateTimePicker()
				' A Nothing value converts to DateTime.MinValue, which gives midnight.
				Dim dt As DateTime = Convert.ToDateTime(value)

				With lst
					' Seconds are hidden but carried over from the original value.
					.CustomFormat = "hh:mm tt"
					.Format = DateTimePickerFormat.Custom
					.ShowUpDown = True
					' Only the time is taken from the value. Today's date keeps the picker inside
					' its supported date range.
					.Value = New DateTime( _
							DateTime.Today.Year, _
							DateTime.Today.Month, _
							DateTime.Today.Day, _
							dt.Hour, _
							dt.Minute, _
							dt.Second)
				End With

				' Drop the DateTimePicker down for the user. Halts here until focus is lost.
				edSvc.DropDownControl(lst)

				' Set the object value to the current selection of
				' the DateTimePicker.
				value = lst.Value
				lst.Dispose()

			End If

		End If

		' Without an editor service or instance, the value comes back unchanged; after editing, it
		' carries today's date.
		Return value

	End Function

	Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle

		If Not context Is Nothing AndAlso Not context.Instance Is Nothing Then
			' The drop-down is offered only when an actual instance is being edited.
			Return UITypeEditorEditStyle.DropDown
		Else
			Return MyBase.GetEditStyle(context)
		End If

	End Function

End Class
