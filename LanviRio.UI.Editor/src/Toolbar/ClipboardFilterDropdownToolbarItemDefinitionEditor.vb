Imports LanviRio.Domain.Toolbar
Imports LanviRio.Common
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar
    ''' <summary>
    ''' Toolbar item editor whose only own behaviour is a fixed icon, a localized type name set by
    ''' both constructors and a call to its domain validation routine; its display string is the
    ''' plain type name, since ToDisplayString is not overridden.
    ''' </summary>
    <NewToolbarItemOrderAttribute(110)> Public Class ClipboardFilterDropdownToolbarItemDefinitionEditor
        Inherits BaseToolbarItemDefinitionEditor
        Implements IClipboardFilterDropdownToolbarItemDefinition

        Sub New(ByVal ref As IClipboardFilterDropdownToolbarItemDefinition)
            MyBase.New(ref)

            toolbarItemTypeNameLocalized = LangResource.ClipboardDropdownOnEntityFilter
        End Sub

        ''' <summary>
        ''' VB calls the base parameterless constructor implicitly here, so a new item is not marked
        ''' clean.
        ''' </summary>
        Sub New()
            toolbarItemTypeNameLocalized = LangResource.ClipboardDropdownOnEntityFilter
        End Sub

        Public Overrides ReadOnly Property Icon() As Bitmap
            Get
                Return BitmapResource32x32.filter_clipboard
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
            LanviRio.Domain.Toolbar.ClipboardFilterDropdownToolbarItemDefinition.Validate(Me, validationResult)
        End Sub
    End Class
End Namespace
