Imports LanviRio.Common
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.Toolbar
Imports LanviRio.UI.Editor.My.Resources

Namespace Toolbar
<NewToolbarItemOrder(160)>
Public Class PrintSelectionDirectToolbarItemDefinitionEditor
	Inherits BaseToolbarItemDefinitionEditor
	Implements IPrintSelectionDirectToolbarItemDefinition

	''' <summary>
	''' The base constructor copies the shared values. PluginName and PresetId are then written
	''' straight into their fields, so the setters do not run. MarkClean then leaves the loaded item
	''' reported as unchanged.
	''' </summary>
	Public Sub New(ByVal ref As IPrintSelectionDirectToolbarItemDefinition)
		MyBase.New(ref)
		_pluginName = ref.PluginName
		_presetId = ref.PresetId
		MarkClean()
		toolbarItemTypeNameLocalized = LangResource.PrintDirectOnEntitySelection
	End Sub

	''' <summary>
	''' A new item starts with PluginName Nothing and PresetId 0, so its display text shows the
	''' not-set caption.
	''' </summary>
	Public Sub New()
		MyBase.New()
		toolbarItemTypeNameLocalized = LangResource.PrintDirectOnEntitySelection
	End Sub

	Protected _pluginName As String
	''' <summary>
	''' The setter marks the item dirty and raises PropertyChanged even when the new value equals
	''' the old one.
	''' </summary>
	<EditorOrder(30), PluginDynamicEditor("PrintSelectionDirectToolbarItemDefinitionEditor", "PluginName", PluginDynamicEditor.PluginType.Printing)>
	Public Property PluginName As String Implements IPrintSelectionDirectToolbarItemDefinition.PluginName
	Get
		Return _pluginName
	End Get
	Set(value As String)
			_pluginName = value
			MyBase.MarkDirty()
			MyBase.OnPropertyChanged("PluginName")
	End Set
	End Property

	Protected _presetId As Integer
	''' <summary>
	''' Only values above zero are shown in the display text. A setting of 0 or below is stored and
	''' marks the item dirty, but shows no number.
	''' </summary>
	<EditorOrder(40), IntegerDynamicEditor("PrintSelectionDirectToolbarItemDefinitionEditor", "PresetId", 0, Integer.MaxValue)>
	Public Property PresetId As Integer Implements IPrintSelectionDirectToolbarItemDefinition.PresetId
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
			Return BitmapResource32x32.asterisk_print
		End Get
	End Property

	Public Overrides Sub Validate(validationResult As ValidationResult)
		PrintSelectionDirectToolbarItemDefinition.Validate(Me, validationResult)
	End Sub

	''' <summary>
	''' Example: PluginName "A.B" with PresetId 3 gives "caption: 'stripped' (3)". The same plugin
	''' with PresetId 0 drops the bracket. An empty PluginName is not Nothing, so it takes the else
	''' branch.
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
