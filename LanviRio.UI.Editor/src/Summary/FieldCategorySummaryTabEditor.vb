Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Common
Imports LanviRio.Domain.Summary
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.UI.Editor.Attributes

Namespace Summary
    ''' <summary>
    ''' Summary tab editor bound to one field category. Loading resolves the stored category through
    ''' the category dictionary and keeps the entry found, then marks the tab clean. The label fills
    ''' the localized category pattern with the category's name, or with the not-set text when no
    ''' category is chosen.
    ''' </summary>
    Public Class FieldCategorySummaryTabEditor
        Inherits BaseSummaryTabEditor
        Implements IFieldCategorySummaryTab

        Sub New(ByVal ref As IFieldCategorySummaryTab, ByVal fieldDict As FieldCategoryDefinitionEditorDict)
            MyBase.New(ref)

            ' The stored category serves as the key, and only the dictionary entry is kept;
            ' without the MarkClean that follows, the base constructor would leave the dirty state
            ' untouched.
            _fieldCategory = fieldDict(ref.FieldCategory)
            MarkClean()

            fieldNameLocalized = LangResource.FieldCategoryTab
        End Sub

        Sub New()
            fieldNameLocalized = LangResource.FieldCategoryTab
        End Sub

#Region "IFieldCategorySummaryTab Members"

        Private _fieldCategory As LanviRio.Domain.FieldDefinition.IFieldCategoryDefinition

        <EditorOrder(10), CategoryDynamicEditor("FieldCategorySummaryTabEditor", "FieldCategory")>
        Public Property FieldCategory() As LanviRio.Domain.FieldDefinition.IFieldCategoryDefinition Implements IFieldCategorySummaryTab.FieldCategory
            Get
                Return _fieldCategory
            End Get
            Set(ByVal Value As LanviRio.Domain.FieldDefinition.IFieldCategoryDefinition)
                _fieldCategory = Value
                MarkDirty()
                OnPropertyChanged("FieldCategory")
            End Set
        End Property

#End Region

        Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
            FieldCategorySummaryTab.Validate(Me, validationResult)
        End Sub

        Public Overrides Function ToDisplayString() As String
            ' Example: with a category named "Address", the result is the Category0 pattern with
            ' "Address" in its first placeholder.
            If FieldCategory Is Nothing Then
                Return String.Format(LangResource.Category0, LangResource.NotSet)
            Else
                Return String.Format(LangResource.Category0, FieldCategory.Name)
            End If
        End Function
    End Class
End Namespace
