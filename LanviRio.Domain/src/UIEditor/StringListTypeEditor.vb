Imports LanviRio.Common.Helpers
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

Namespace UIEditor
''' <summary>
''' Property-grid editor that opens FrmStringListTypeEditor as a modal dialog on an
''' ObservableCollection(Of String).
''' </summary>
Public Class StringListTypeEditor
	Inherits UITypeEditor

	Public Sub New()
		MyBase.New
	End Sub

	Public Overrides Function GetEditStyle(context As ITypeDescriptorContext) As UITypeEditorEditStyle
		Return UITypeEditorEditStyle.Modal
	End Function

	Public Overrides Function EditValue(context As ITypeDescriptorContext, provider As IServiceProvider, value As Object) As Object
		Dim editor As IWindowsFormsEditorService = TryCast(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
		Dim _value As ObservableCollection(Of String) = TryCast(value, ObservableCollection(Of String))
		' If the editor service is missing or the value is another type, no dialog opens and the
		' value comes back unchanged.
		If editor IsNot Nothing AndAlso _value IsNot Nothing Then
			Using form As New FrmStringListTypeEditor(_value)
				editor.ShowDialog(form)
			End Using
		End If

		' The same collection instance is returned; the form changed it in place, so the grid gets
		' no new reference.
		Return value
	End Function
End Class
End Namespace
