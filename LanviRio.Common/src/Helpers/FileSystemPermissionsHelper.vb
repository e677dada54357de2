Imports System.IO

Namespace Helpers

    ''' <summary>
    ''' Access checks for a database file and its folder. Each returns Nothing when the access
    ''' works, else what went wrong.
    ''' </summary>
    Public Class FileSystemPermissionsHelper

        ''' <summary>
        ''' Creates and removes a temporary file in the folder (the path itself when it is a
        ''' folder, else the folder holding it).
        ''' </summary>
        Public Shared Function FolderWriteable(path As String) As Exception
            Dim folder As String = If(Directory.Exists(path), path, IO.Path.GetDirectoryName(path))
            Try
                Using New FileStream(IO.Path.Combine(folder, IO.Path.GetRandomFileName), FileMode.CreateNew, FileAccess.Write, FileShare.None, 1, FileOptions.DeleteOnClose)
                End Using
                Return Nothing
            Catch ex As Exception
                Return ex
            End Try
        End Function

        Public Shared Function FileReadable(path As String) As Exception
            Try
                Using File.Open(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                End Using
                Return Nothing
            Catch ex As Exception
                Return ex
            End Try
        End Function

        ''' <summary>
        ''' Opens the file for writing, shared with no one. On failure the result also names the
        ''' processes the Restart Manager reports as holding the file (none where it is not
        ''' available) and this process's id.
        ''' </summary>
        Public Shared Function FileWritable(path As String) As FileWritableInfo
            Try
                Using File.Open(path, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
                Return Nothing
            Catch ex As Exception
                Dim lockedBy As RestartManager.RM_PROCESS_INFO()
                Try
                    lockedBy = RestartManager.RestartManager.FindLockerProcesses(path)
                Catch
                    lockedBy = New RestartManager.RM_PROCESS_INFO() {}
                End Try
                Return New FileWritableInfo(ex, lockedBy, Process.GetCurrentProcess.Id)
            End Try
        End Function

    End Class

End Namespace
