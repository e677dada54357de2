Imports System.Security
Imports System.Text.RegularExpressions
Imports LanviRio.UI.Templates.Simple.My.Resources

''' <summary>
''' Puts a template's manifest into the user's language. The manifests name their entity,
''' categories, fields, enum lists and toolbars with {TRANSLATE:Key} tokens; each token becomes the
''' LangResource text of that key in the current UI culture, escaped for use in XML. For example
''' name="{TRANSLATE:FirstName}" becomes name="First name". Text without tokens comes back as it is.
''' </summary>
Public Class ManifestTemplateTranslator

    Private Shared ReadOnly TokenPattern As New Regex("\{TRANSLATE:(\w+)\}")

    Private ReadOnly _ManifestText As String

    Public Sub New(ByVal manifestText As String)
        _ManifestText = manifestText
    End Sub

    ''' <summary>
    ''' A token whose key has no text in LangResource throws, so a manifest never reaches the
    ''' database with an untranslated name.
    ''' </summary>
    Public Function GetTranslatedManifestText() As String
        Return TokenPattern.Replace(_ManifestText, AddressOf TranslateToken)
    End Function

    Private Shared Function TranslateToken(ByVal token As Match) As String
        Dim key As String = token.Groups(1).Value
        Dim text As String = LangResource.ResourceManager.GetString(key, LangResource.Culture)
        If text Is Nothing Then
            Throw New KeyNotFoundException(String.Format("No manifest text for '{0}'", key))
        End If
        Return SecurityElement.Escape(text)
    End Function

End Class
