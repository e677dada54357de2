Imports LanviRio.Domain.Toolbar
Imports LanviRio.Common
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar
    ''' <summary>
    ''' Toolbar item editor with no settings besides the shared base ones; it supplies a filter-edit
    ''' icon, sets the localized type name in both constructors and hands validation to the domain
    ''' routine for this item type.
    ''' </summary>
    <NewToolbarItemOrderAttribute(65)> Public Class FilterColumnsToolbarItemDefinitionEditor
        Inherits BaseToolbarItemDefinitionEditor
        Implements IFilterColumnsToolbarItemDefinition

        Sub New(ByVal ref As IFilterColumnsToolbarItemDefinition)
            MyBase.New(ref)

            ' The inherited ToDisplayString returns this name unchanged as the item's label.
            toolbarItemTypeNameLocalized = LangResource.EditFilterColumns
        End Sub

        Sub New()
            toolbarItemTypeNameLocalized = LangResource.EditFilterColumns
        End Sub

        Public Overrides ReadOnly Property Icon() As Bitmap
            Get
                Return BitmapResource32x32.filter_edit
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
            LanviRio.Domain.Toolbar.FilterColumnsToolbarItemDefinition.Validate(Me, validationResult)
        End Sub
    End Class
End Namespace
