Imports LanviRio.Common
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.Toolbar
Imports LanviRio.UI.Editor.My.Resources

Namespace Toolbar
''' <summary>
''' Carries order value 100, after the filter dropdown kind (90).
''' </summary>
<NewToolbarItemOrder(100)>
Public Class PrintFilterDirectToolbarItemDefinitionEditor
	Inherits BaseToolbarItemDefinitionEditor
	Implements IPrintFilterDirectToolbarItemDefinition

	''' <summary>
	''' PluginName and PresetId are assigned to fields rather than through their properties, so
	''' loading raises no change events. MarkClean then resets the dirty state after the copy.
	''' </summary>
	Public Sub New(ByVal ref As IPrintFilterDirectToolbarItemDefinition)
		MyBase.New(ref)
		_pluginName = ref.PluginName
		_presetId = ref.PresetId
		MarkClean()
		toolbarItemTypeNameLocalized = LangResource.PrintDirectOnEntityFilter
	End Sub

	''' <summary>
	''' Without a source definition, the plugin stays Nothing and the preset stays 0.
	''' </summary>
	Public Sub New()
		MyBase.New()
		toolbarItemTypeNameLocalized = LangResource.PrintDirectOnEntityFilter
	End Sub

	Protected _pluginName As String
	''' <summary>
	''' Every assignment marks the item dirty and notifies listeners, with no equality check against
	''' the current value.
	''' </summary>
	<EditorOrder(30), PluginDynamicEditor("PrintFilterDirectToolbarItemDefinitionEditor", "PluginName", PluginDynamicEditor.PluginType.Printing)>
	Public Property PluginName As String Implements IPrintFilterDirectToolbarItemDefinition.PluginName
		Get
			Return _pluginName
		End Get
		Set(value As String)
			_pluginName = value
			MarkDirty()
			OnPropertyChanged("PluginName")
		End Set
	End Property

	Protected _presetId As Integer
	<EditorOrder(40), IntegerDynamicEditor("PrintFilterDirectToolbarItemDefinitionEditor", "PresetId", 0, Integer.MaxValue)>
	Public Property PresetId As Integer Implements IPrintFilterDirectToolbarItemDefinition.PresetId
		Get
			Return _presetId
		End Get
		Set(value As Integer)
			_presetId = value
			MarkDirty()
			OnPropertyChanged("PresetId")
		End Set
	End Property

	Public Overrides ReadOnly Property Icon As Bitmap
		Get
			Return BitmapResource32x32.filter_print
		End Get
	End Property

	Public Overrides Sub Validate(validationResult As ValidationResult)
		' Passes the plugin and preset, along with the shared values, to
		' PrintFilterDirectToolbarItemDefinition's rules.
		PrintFilterDirectToolbarItemDefinition.Validate(Me, validationResult)
	End Sub

	''' <summary>
	''' A Nothing plugin yields "caption: 'not set'". Otherwise the stripped plugin name is shown.
	''' PresetId is appended in brackets only when it is greater than zero, for example "(5)" but
	''' never "(0)".
	''' </summary>
	Public Overrides Function ToDisplayString() As String
		If (PluginName Is Nothing) Then
			Return String.Format("{0}: '{1}'", toolbarItemTypeNameLocalized, LangResource.NotSet)
		Else
			If (PresetId > 0) Then
				Return String.Format("{0}: '{1}' ({2})", toolbarItemTypeNameLocalized, StripFullName(PluginName), PresetId)
			Else
				Return String.Format("{0}: '{1}'", toolbarItemTypeNameLocalized, StripFullName(PluginName))
			End If
		End If
	End Function

End Class
End Namespace
