Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Common
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.Toolbar

Namespace Toolbar
''' <summary>
''' Carries order value 50, between tag manager (40) and quick search (60).
''' </summary>
<NewToolbarItemOrder(50)>
Public Class SearchToolbarItemDefinitionEditor
	Inherits BaseToolbarItemDefinitionEditor
	Implements ISearchToolbarItemDefinition

	Public Sub New(ByVal ref As ISearchToolbarItemDefinition)
		MyBase.New(ref)
		toolbarItemTypeNameLocalized = LangResource.Search
	End Sub

	''' <summary>
	''' The implicit base constructor runs before the caption is set.
	''' </summary>
	Public Sub New()
		toolbarItemTypeNameLocalized = LangResource.Search
	End Sub

	Public Overrides ReadOnly Property Icon As Bitmap
		Get
			Return BitmapResource32x32.zoom_mirror
		End Get
	End Property

	Public Overrides Sub Validate(validationResult As ValidationResult)
		' Validation is handed to SearchToolbarItemDefinition, since no fields are declared here.
		SearchToolbarItemDefinition.Validate(Me, validationResult)
	End Sub

End Class
End Namespace
