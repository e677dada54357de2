Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Common
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.Toolbar

Namespace Toolbar
''' <summary>
''' Carries order value 20, placing it after the separator kind (10) and before import (30).
''' </summary>
<NewToolbarItemOrder(20)>
Public Class NewEntityToolbarItemDefinitionEditor
	Inherits BaseToolbarItemDefinitionEditor
	Implements INewEntityToolbarItemDefinition

	''' <summary>
	''' The caption is set after the base constructor, whether or not an existing definition is
	''' passed in.
	''' </summary>
	Public Sub New(ByVal ref As INewEntityToolbarItemDefinition)
		MyBase.New(ref)
		toolbarItemTypeNameLocalized = LangResource.NewEntity
	End Sub

	Public Sub New()
		MyBase.New()
		toolbarItemTypeNameLocalized = LangResource.NewEntity
	End Sub

	Public Overrides ReadOnly Property Icon As Bitmap
		Get
			Return BitmapResource32x32.page_add
		End Get
	End Property

	Public Overrides Sub Validate(validationResult As ValidationResult)
		' Validation goes through NewEntityToolbarItemDefinition's shared rules, so the editor and
		' the domain type are checked alike.
		NewEntityToolbarItemDefinition.Validate(Me, validationResult)
	End Sub

End Class
End Namespace
