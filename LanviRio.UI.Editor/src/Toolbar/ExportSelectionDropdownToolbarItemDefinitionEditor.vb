Imports LanviRio.Domain.Toolbar
Imports LanviRio.Common
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar
    ''' <summary>
    ''' Toolbar item editor with only the shared base settings; both constructors set the localized
    ''' type name, which the inherited ToDisplayString returns, and its icon matches the direct
    ''' export item on the selection.
    ''' </summary>
    <NewToolbarItemOrderAttribute(130)> Public Class ExportSelectionDropdownToolbarItemDefinitionEditor
        Inherits BaseToolbarItemDefinitionEditor
        Implements IExportSelectionDropdownToolbarItemDefinition

        Sub New(ByVal ref As IExportSelectionDropdownToolbarItemDefinition)
            MyBase.New(ref)

            toolbarItemTypeNameLocalized = LangResource.ExportDropdownOnEntitySelection
        End Sub

        Sub New()
            toolbarItemTypeNameLocalized = LangResource.ExportDropdownOnEntitySelection
        End Sub

        Public Overrides ReadOnly Property Icon() As Bitmap
            Get
                Return BitmapResource32x32.asterisk_go
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
            ' Validation goes through the domain's base toolbar item routine rather than one named
            ' after this item type.
            LanviRio.Domain.Toolbar.BaseToolbarItemDefinition.Validate(Me, validationResult)
        End Sub
    End Class
End Namespace
