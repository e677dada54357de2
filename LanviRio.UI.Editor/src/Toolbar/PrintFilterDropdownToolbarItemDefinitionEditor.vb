Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Common
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.Toolbar

Namespace Toolbar
''' <summary>
''' Carries order value 90, placing it just before the direct filter print kind (100).
''' </summary>
<NewToolbarItemOrder(90)>
Public Class PrintFilterDropdownToolbarItemDefinitionEditor
	Inherits BaseToolbarItemDefinitionEditor
	Implements IPrintFilterDropdownToolbarItemDefinition

	Public Sub New(ByVal ref As IPrintFilterDropdownToolbarItemDefinition)
		MyBase.New(ref)
		toolbarItemTypeNameLocalized = LangResource.PrintDropdownOnEntityFilter
	End Sub

	''' <summary>
	''' The base parameterless constructor is called implicitly, then the caption is set.
	''' </summary>
	Public Sub New()
		toolbarItemTypeNameLocalized = LangResource.PrintDropdownOnEntityFilter
	End Sub

	''' <summary>
	''' Shares its icon with the direct filter print kind, so the two differ only by caption.
	''' </summary>
	Public Overrides ReadOnly Property Icon As Bitmap
		Get
			Return BitmapResource32x32.filter_print
		End Get
	End Property

	Public Overrides Sub Validate(validationResult As ValidationResult)
		' The kind adds no fields; validation is left to PrintFilterDropdownToolbarItemDefinition.
		PrintFilterDropdownToolbarItemDefinition.Validate(Me, validationResult)
	End Sub

End Class
End Namespace
