Imports LanviRio.Domain.Toolbar
Imports LanviRio.Common
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Toolbar
    ''' <summary>
    ''' Toolbar item editor with only the shared base settings; it shows the same icon as the direct
    ''' export item on the filter, sets its localized type name in both constructors and validates
    ''' through the domain routine for this item type.
    ''' </summary>
    <NewToolbarItemOrderAttribute(70)> Public Class ExportFilterDropdownToolbarItemDefinitionEditor
        Inherits BaseToolbarItemDefinitionEditor
        Implements IExportFilterDropdownToolbarItemDefinition

        Sub New(ByVal ref As IExportFilterDropdownToolbarItemDefinition)
            ' Shared fields and the clean state come from the base constructor; nothing else is
            ' loaded for this item type.
            MyBase.New(ref)

            toolbarItemTypeNameLocalized = LangResource.ExportDropdownOnEntityFilter
        End Sub

        Sub New()
            toolbarItemTypeNameLocalized = LangResource.ExportDropdownOnEntityFilter
        End Sub

        Public Overrides ReadOnly Property Icon() As Bitmap
            Get
                Return BitmapResource32x32.filter_go
            End Get
        End Property

        Public Overrides Sub Validate(ByVal validationResult As ValidationResult)
            LanviRio.Domain.Toolbar.ExportFilterDropdownToolbarItemDefinition.Validate(Me, validationResult)
        End Sub
    End Class
End Namespace
