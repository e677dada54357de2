Namespace Helpers

    ''' <summary>
    ''' Proposes a file name (without folder) that does not exist yet in a directory: baseName with
    ''' the extension, else with 2, 3, ... appended to baseName.
    ''' </summary>
    Public Class FilenameHelper

        Public Shared Function GetDefaultFileName(directory As String, baseName As String, extension As String) As String
            Dim fileName As String = baseName & extension
            Dim i As Integer = 2
            While IO.File.Exists(IO.Path.Combine(directory, fileName))
                fileName = baseName & i & extension
                i += 1
            End While
            Return fileName
        End Function

    End Class

End Namespace
