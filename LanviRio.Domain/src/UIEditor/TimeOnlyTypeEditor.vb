Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Namespace UIEditor
''' <summary>
''' Drop-down property-grid editor that edits a TimeOnly with an up-down time picker and returns the
''' chosen time.
''' </summary>
Public Class TimeOnlyTypeEditor
	Inherits UITypeEditor

	''' <summary>
	''' Fetched again on each EditValue call whenever a provider is given.
	''' </summary>
	Private editorService As IWindowsFormsEditorService

	Public Overrides Function EditValue(context As ITypeDescriptorContext, provider As IServiceProvider, value As Object) As Object
		If provider IsNot Nothing Then
			editorService = TryCast(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
		End If

		If editorService IsNot Nothing Then
			Dim datePicker As New DateTimePicker()
			datePicker.Format = DateTimePickerFormat.Custom
			datePicker.CustomFormat = "HH:mm:ss"
			datePicker.ShowUpDown = True
			Dim myTimeOnly As TimeOnly = DirectCast(value, TimeOnly)
			' The picker needs a full DateTime, so the time is placed on a fixed date; only hours,
			' minutes and seconds carry over, so any fractional seconds are dropped.
			datePicker.Value = New DateTime(2000, 1, 1, myTimeOnly.Hour, myTimeOnly.Minute, myTimeOnly.Second)
			' Blocks until the drop-down closes; the picker's time is then read back as the new
			' value.
			editorService.DropDownControl(datePicker)
			value = TimeOnly.FromDateTime(datePicker.Value)
			datePicker.Dispose()
		End If

		Return value
	End Function

	Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
		Return UITypeEditorEditStyle.DropDown
	End Function
End Class
End Namespace
