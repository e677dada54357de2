Namespace Helpers

    ''' <summary>
    ''' The program's data directory, chosen once at start-up, and the folders kept inside it.
    ''' DataDirectory stays Nothing until SetOrIgnore is called; later calls leave it unchanged.
    ''' </summary>
    Public Class DataDirectoryHelper

        Public Shared ReadOnly Property DataDirectory As String

        Public Shared Sub SetOrIgnore(dataDir As String)
            If _DataDirectory Is Nothing Then _DataDirectory = dataDir
        End Sub

        Public Shared Function GetImageCacheDir() As String
            Return IO.Path.Combine(DataDirectory, "ImageCache")
        End Function

        Public Shared Function GetViewerBackupsDir() As String
            Return IO.Path.Combine(DataDirectory, "Backups", "Viewer")
        End Function

        Public Shared Function GetEditorBackupsDir() As String
            Return IO.Path.Combine(DataDirectory, "Backups", "Editor")
        End Function

        Public Shared Function GetMigrationBackupsDir() As String
            Return IO.Path.Combine(DataDirectory, "Backups", "Migration")
        End Function

        Public Shared Function GetDatabasesDir() As String
            Return IO.Path.Combine(DataDirectory, "Databases")
        End Function

    End Class

End Namespace
