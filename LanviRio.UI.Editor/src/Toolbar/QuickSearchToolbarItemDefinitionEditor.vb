Imports LanviRio.Common
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.Toolbar
Imports LanviRio.UI.Editor.My.Resources

Namespace Toolbar
''' <summary>
''' Carries order value 60, after search (50) and before refresh filter (67).
''' </summary>
<NewToolbarItemOrder(60)>
Public Class QuickSearchToolbarItemDefinitionEditor
	Inherits BaseToolbarItemDefinitionEditor
	Implements IQuickSearchToolbarItemDefinition

	''' <summary>
	''' Both constructors only add the localized caption; everything else comes from the base
	''' constructor.
	''' </summary>
	Public Sub New(ByVal ref As IQuickSearchToolbarItemDefinition)
		MyBase.New(ref)
		toolbarItemTypeNameLocalized = LangResource.QuickSearch
	End Sub

	Public Sub New()
		MyBase.New()
		toolbarItemTypeNameLocalized = LangResource.QuickSearch
	End Sub

	Public Overrides ReadOnly Property Icon As Bitmap
		Get
			Return BitmapResource32x32.zoom_mirror_lightning
		End Get
	End Property

	Public Overrides Sub Validate(validationResult As ValidationResult)
		' This kind adds no fields, so validation is handed entirely to
		' QuickSearchToolbarItemDefinition.
		QuickSearchToolbarItemDefinition.Validate(Me, validationResult)
	End Sub

End Class
End Namespace
