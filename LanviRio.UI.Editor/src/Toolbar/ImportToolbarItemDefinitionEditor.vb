Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Common
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.Toolbar

Namespace Toolbar
''' <summary>
''' Carries order value 30, between the new-entity kind (20) and the tag manager kind (40).
''' </summary>
<NewToolbarItemOrder(30)>
Public Class ImportToolbarItemDefinitionEditor
	Inherits BaseToolbarItemDefinitionEditor
	Implements IImportToolbarItemDefinition

	''' <summary>
	''' Both constructors set the localized caption after the base constructor has run.
	''' </summary>
	Public Sub New(ByVal ref As IImportToolbarItemDefinition)
		MyBase.New(ref)
		toolbarItemTypeNameLocalized = LangResource.ImportEntities
	End Sub

	Public Sub New()
		MyBase.New()
		toolbarItemTypeNameLocalized = LangResource.ImportEntities
	End Sub

	Public Overrides ReadOnly Property Icon As Bitmap
		Get
			Return BitmapResource32x32.page_database
		End Get
	End Property

	Public Overrides Sub Validate(validationResult As ValidationResult)
		' This kind declares no fields of its own, so only the shared base definition checks
		' apply.
		BaseToolbarItemDefinition.Validate(Me, validationResult)
	End Sub

End Class
End Namespace
