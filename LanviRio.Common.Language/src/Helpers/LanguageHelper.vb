Imports System.Globalization
Imports System.IO

Namespace LanviRio.Common.Language.Helpers

    ''' <summary>
    ''' Lists the UI languages the program ships: English, the language of the built-in texts,
    ''' and each culture whose folder beside this assembly holds its satellite resources.
    ''' </summary>
    Public Class LanguageHelper

        Public Shared Function GetAllAvailableLanguages() As IEnumerable(Of CultureInfo)
            Dim asm As Reflection.Assembly = GetType(LanguageHelper).Assembly
            Dim satelliteName As String = asm.GetName().Name & ".resources.dll"
            Dim languages As New List(Of CultureInfo) From {CultureInfo.GetCultureInfo("en")}
            For Each folder As String In Directory.GetDirectories(Path.GetDirectoryName(asm.Location))
                If File.Exists(Path.Combine(folder, satelliteName)) Then
                    Try
                        languages.Add(CultureInfo.GetCultureInfo(Path.GetFileName(folder)))
                    Catch ex As CultureNotFoundException
                        ' A folder that merely looks like a satellite folder is no language.
                    End Try
                End If
            Next
            Return languages.Distinct().ToList()
        End Function

    End Class

End Namespace
