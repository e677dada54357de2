Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.DAL.SQLite
Imports LanviRio.Domain

Public Class SqliteDataAccesCreator

    ''' <summary>
    ''' Asks the user where to put a new SQLite database file and returns a connection for that
    ''' path. It returns Nothing if the dialog is cancelled or the chosen name is blank.
    ''' </summary>
    Public Shared Function Create() As IDatabaseConnection
        Dim path As String
        ' The starting folder is the databases directory, which is created if it is missing; if
        ' creating it throws, the user's Documents folder is used instead.
        If IO.Directory.Exists(DataDirectoryHelper.GetDatabasesDir()) Then
            path = DataDirectoryHelper.GetDatabasesDir()
        Else
            Try
                IO.Directory.CreateDirectory(DataDirectoryHelper.GetDatabasesDir())
                path = DataDirectoryHelper.GetDatabasesDir
            Catch ex As Exception
                path = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            End Try
        End If


        Using psfd = New SaveFileDialog()
            With psfd
                .Title = My.Resources.LangResource.SelectPathForNewDatabase
                .FileName = FilenameHelper.GetDefaultFileName(path, My.Resources.LangResource.MyDatabaseWithoutSpaces, ".dbx1")
                .Filter = String.Format("{0}|*{1}", "SQLite", ".dbx1")
                .InitialDirectory = path
                ' The overwrite prompt is off, so an existing file is accepted without a warning.
                .OverwritePrompt = False
            End With
            If psfd.ShowDialog() <> DialogResult.OK Then
                Return Nothing
            Else
                ' In VB a comparison with Nothing treats it as an empty string, so a name made only of
                ' spaces returns Nothing.
                If psfd.FileName.Trim <> Nothing Then
                    Dim connectionInfo = New DatabaseConnectionInfo(psfd.FileName)
                    Return New DatabaseConnection(connectionInfo)
                Else
                    Return Nothing
                End If
            End If
        End Using
    End Function

End Class
