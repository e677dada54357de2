Imports LanviRio.Domain.Toolbar
Imports LanviRio.Common
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar
    ''' <summary>
    ''' Toolbar item editor that adds nothing to the base item except its own icon, its localized
    ''' type name and its domain validation call.
    ''' </summary>
    <NewToolbarItemOrderAttribute(126)> Public Class DeleteSelectionToolbarItemDefinitionEditor
        Inherits BaseToolbarItemDefinitionEditor
        Implements IDeleteSelectionToolbarItemDefinition

        Sub New(ByVal ref As IDeleteSelectionToolbarItemDefinition)
            MyBase.New(ref)

            toolbarItemTypeNameLocalized = LangResource.DeleteEntitySelection
        End Sub

        ''' <summary>
        ''' New items get the same type name as loaded ones, so the inherited ToDisplayString labels
        ''' both alike; only loaded items pass through the base MarkClean.
        ''' </summary>
        Sub New()
            toolbarItemTypeNameLocalized = LangResource.DeleteEntitySelection
        End Sub

        Public Overrides ReadOnly Property Icon() As Bitmap
            Get
                Return BitmapResource32x32.asterisk_delete
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
            LanviRio.Domain.Toolbar.DeleteSelectionToolbarItemDefinition.Validate(Me, validationResult)
        End Sub
    End Class
End Namespace
