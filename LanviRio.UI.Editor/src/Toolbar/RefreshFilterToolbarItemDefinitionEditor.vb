Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Common
Imports LanviRio.UI.Editor.Attributes
Imports LanviRio.Domain.Toolbar

Namespace Toolbar
''' <summary>
''' Carries order value 67, between quick search (60) and the filter dropdown kind (90).
''' </summary>
<NewToolbarItemOrder(67)>
Public Class RefreshFilterToolbarItemDefinitionEditor
	Inherits BaseToolbarItemDefinitionEditor
	Implements IRefreshFilterToolbarItemDefinition

	Public Sub New(ByVal ref As IRefreshFilterToolbarItemDefinition)
		MyBase.New(ref)
		toolbarItemTypeNameLocalized = LangResource.RefreshFilter
	End Sub

	''' <summary>
	''' The caption is set after the implicit parameterless base constructor.
	''' </summary>
	Public Sub New()
		toolbarItemTypeNameLocalized = LangResource.RefreshFilter
	End Sub

	Public Overrides ReadOnly Property Icon As Bitmap
		Get
			Return BitmapResource32x32.filter_reapply
		End Get
	End Property

	Public Overrides Sub Validate(validationResult As ValidationResult)
		' Declares no fields of its own, so validation depends entirely on
		' RefreshFilterToolbarItemDefinition.
		RefreshFilterToolbarItemDefinition.Validate(Me, validationResult)
	End Sub

End Class
End Namespace
