Imports LanviRio.Domain.Toolbar
Imports LanviRio.Common
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar
    ''' <summary>
    ''' Toolbar item editor carrying only the shared base settings; both constructors assign the
    ''' localized type name, which the inherited ToDisplayString returns as the label, and Validate
    ''' passes the item to the domain rule for this item type.
    ''' </summary>
    <NewToolbarItemOrderAttribute(170)> Public Class ClipboardSelectionDropdownToolbarItemDefinitionEditor
        Inherits BaseToolbarItemDefinitionEditor
        Implements IClipboardSelectionDropdownToolbarItemDefinition

        Sub New(ByVal ref As IClipboardSelectionDropdownToolbarItemDefinition)
            ' Loaded values come in through the base constructor, which ends with MarkClean; the
            ' type name is set after it without affecting that state.
            MyBase.New(ref)

            toolbarItemTypeNameLocalized = LangResource.ClipboardDropdownOnEntitySelection
        End Sub

        Sub New()
            toolbarItemTypeNameLocalized = LangResource.ClipboardDropdownOnEntitySelection
        End Sub

        Public Overrides ReadOnly Property Icon() As Bitmap
            Get
                Return BitmapResource32x32.asterisk_clipboard
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
            LanviRio.Domain.Toolbar.ClipboardSelectionDropdownToolbarItemDefinition.Validate(Me, validationResult)
        End Sub
    End Class
End Namespace
