Imports LanviRio.Common
Imports LanviRio.Domain.Summary
Imports LanviRio.UI.Editor.My.Resources

Namespace Summary
    ''' <summary>
    ''' Summary tab editor with no settings beyond id and order: loading copies those through the
    ''' base constructor and then marks the tab clean, and its label is always the fixed localized
    ''' Tags text.
    ''' </summary>
    Public Class TagsSummaryTabEditor
        Inherits BaseSummaryTabEditor
        Implements ITagsSummaryTab

        Sub New(ByVal ref As ITagsSummaryTab)
            MyBase.New(ref)

            MarkClean()

            fieldNameLocalized = LangResource.EntityTagsTab
        End Sub

        Sub New()
            fieldNameLocalized = LangResource.EntityTagsTab
        End Sub

        Public Overrides Sub Validate(ByVal validationResult As Common.ValidationResult)
            TagsSummaryTab.Validate(Me, validationResult)
        End Sub

        Public Overrides Function ToDisplayString() As String
            Return LangResource.Tags
        End Function
    End Class
End Namespace
