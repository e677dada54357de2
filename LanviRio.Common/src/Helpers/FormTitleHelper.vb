Imports LanviRio.Common.Language

Namespace Helpers

    ''' <summary>
    ''' Builds form titles: a new entity shows the source text followed by the _New language
    ''' resource, an existing one its display name and id, e.g. "Customers", "Smith", 42 gives
    ''' "Customers: Smith (42)".
    ''' </summary>
    Public Class FormTitleHelper

        'Format a title for a form.
        Public Shared Function FormatTitle(formTextSource As String, isNew As Boolean, entityDisplayName As String, entityId As Int32) As String

            Dim formText As String
            If isNew Then
                formText = String.Format("{0}: {1}", formTextSource, My.Resources.LangResource._New)
            Else
                formText = String.Format("{0}: {1} ({2})", formTextSource, entityDisplayName, entityId)
            End If
            Return formText

        End Function

    End Class

End Namespace
