Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Common
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.Toolbar

Namespace Toolbar
''' <summary>
''' Carries order value 40, after import (30) and before search (50).
''' </summary>
<NewToolbarItemOrder(40)>
Public Class TagManagerToolbarItemDefinitionEditor
	Inherits BaseToolbarItemDefinitionEditor
	Implements ITagManagerToolbarItemDefinition

	Public Sub New(ByVal ref As ITagManagerToolbarItemDefinition)
		MyBase.New(ref)
		toolbarItemTypeNameLocalized = LangResource.TagManager
	End Sub

	''' <summary>
	''' The parameterless base constructor runs implicitly before the caption is set.
	''' </summary>
	Public Sub New()
		toolbarItemTypeNameLocalized = LangResource.TagManager
	End Sub

	Public Overrides ReadOnly Property Icon As Bitmap
		Get
			Return BitmapResource32x32.tag_blue_edit
		End Get
	End Property

	Public Overrides Sub Validate(validationResult As ValidationResult)
		' Declares no fields of its own; all checks are left to
		' TagManagerToolbarItemDefinition.Validate.
		TagManagerToolbarItemDefinition.Validate(Me, validationResult)
	End Sub

End Class
End Namespace
