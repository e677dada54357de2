Imports LanviRio.Domain.Toolbar
Imports LanviRio.Common
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar

    ''' <summary>
    ''' Toolbar item editor with no settings of its own beyond the base ones; both constructors set
    ''' the localized type name, which is also its display string because ToDisplayString is not
    ''' overridden, and Validate hands the item to the matching domain routine.
    ''' </summary>
    <NewToolbarItemOrderAttribute(180)> Public Class ActionSelectionDropdownToolbarItemDefinitionEditor
        Inherits BaseToolbarItemDefinitionEditor
        Implements IActionSelectionDropdownToolbarItemDefinition

        Sub New(ByVal ref As IActionSelectionDropdownToolbarItemDefinition)
            ' The base constructor has already copied the shared fields and marked the item clean;
            ' assigning the type name afterwards writes a field directly and leaves it clean.
            MyBase.New(ref)

            toolbarItemTypeNameLocalized = LangResource.ActionDropdownOnEntitySelection
        End Sub

        Sub New()
            toolbarItemTypeNameLocalized = LangResource.ActionDropdownOnEntitySelection
        End Sub

        Public Overrides ReadOnly Property Icon() As Bitmap
            Get
                Return BitmapResource32x32.asterisk_lightning
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
            LanviRio.Domain.Toolbar.ActionSelectionDropdownToolbarItemDefinition.Validate(Me, validationResult)
        End Sub
    End Class
End Namespace
