Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Common
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.Toolbar

Namespace Toolbar
''' <summary>
''' Carries order value 150, just before the direct selection print kind (160).
''' </summary>
<NewToolbarItemOrder(150)>
Public Class PrintSelectionDropdownToolbarItemDefinitionEditor
	Inherits BaseToolbarItemDefinitionEditor
	Implements IPrintSelectionDropdownToolbarItemDefinition

	Public Sub New(ByVal ref As IPrintSelectionDropdownToolbarItemDefinition)
		MyBase.New(ref)
		toolbarItemTypeNameLocalized = LangResource.PrintDropdownOnEntitySelection
	End Sub

	''' <summary>
	''' The implicit base constructor runs first, leaving only the caption to set here.
	''' </summary>
	Public Sub New()
		toolbarItemTypeNameLocalized = LangResource.PrintDropdownOnEntitySelection
	End Sub

	Public Overrides ReadOnly Property Icon As Bitmap
		Get
			' Uses the same icon as the direct selection print kind, so the caption is what tells
			' them apart.
			Return BitmapResource32x32.asterisk_print
		End Get
	End Property

	Public Overrides Sub Validate(validationResult As ValidationResult)
		' Only the rules in PrintSelectionDropdownToolbarItemDefinition apply, since this kind
		' declares no fields.
		PrintSelectionDropdownToolbarItemDefinition.Validate(Me, validationResult)
	End Sub

End Class
End Namespace
