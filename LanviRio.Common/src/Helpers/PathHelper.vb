Imports System.IO

Namespace Helpers

    ''' <summary>
    ''' Decides whether a path lies on a network share.
    ''' </summary>
    Public Class PathHelper

        Public Shared Function IsNetworkPath(path As String) As Boolean
            'For Linux:
            'Network path will start with /
            'Local path will start with \ or C:
            If path.StartsWith("/") OrElse path.StartsWith("\") Then
                'A network path follows the format: \\server\shared\directory
                'Network path are already unavailable from the File IO Open Dialog
                'The code is never reached at runtime
                Return True
            End If

            ' Any other path must be rooted. "C:\data\a.db" gives root "C:\", and a mapped network
            ' drive reports Network. A relative path gives an empty root, which DriveInfo rejects
            ' with an exception.
            Dim root As String = System.IO.Path.GetPathRoot(path)
            Dim drive As New DriveInfo(root)
            Return drive.DriveType = DriveType.Network
        End Function

    End Class

End Namespace
