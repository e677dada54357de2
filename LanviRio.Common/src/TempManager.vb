Imports System.IO

''' <summary>
''' Manages temporary folders under one fixed root in the user's temp path. Create makes
''' "&lt;prefix&gt;-&lt;GUID&gt;" folders. TryClear deletes those whose name starts with a
''' prefix, and TryClearAll deletes every subfolder, leaving the root itself in place. Clearing
''' never throws: a missing root is caught by the outer catch, and a folder that cannot be
''' deleted is skipped so the rest are still removed.
''' </summary>
Public Class TempManager

    Private Const TEMP_ROOT_FOLDER_NAME = "DraroDex8"

    'Try to clear all temp dirs manually 
    Public Shared Sub TryClearAll()
        Dim sTemp As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), TEMP_ROOT_FOLDER_NAME)

        Try
            Dim di As New System.IO.DirectoryInfo(sTemp)
            For Each d As DirectoryInfo In di.GetDirectories
                TryDelete(d)
            Next
        Catch ex As Exception

        End Try
    End Sub

    'Try to clear (delete) specific temp dir manually 
    Public Shared Sub TryClear(ByVal TempFolderName As String)
        Dim sTemp As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), TEMP_ROOT_FOLDER_NAME)

        Try
            Dim di As New System.IO.DirectoryInfo(sTemp)
            For Each d As DirectoryInfo In di.GetDirectories
                'Delete only folder with the right temp folder prefix
                If d.Name.ToLower.StartsWith(TempFolderName.ToLower) Then
                    TryDelete(d)
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    'Try to delete the temp dir
    Private Shared Sub TryDelete(ByVal dirInfo As DirectoryInfo)

        Try
            dirInfo.Delete(True)
        Catch ex As Exception
        End Try

    End Sub

    'Create a new temp dir
    Public Shared Function Create(TempFolderName As String) As String

        'Create pathSub folder 
        Dim pathSub As String = String.Format("{0}-{1}", TempFolderName, Guid.NewGuid().ToString())

        'Create folder in temp folder
        Dim path As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), TEMP_ROOT_FOLDER_NAME, pathSub)
        ' CreateDirectory also creates the root if it is missing, and the GUID keeps
        ' concurrent calls with the same prefix apart.
        System.IO.Directory.CreateDirectory(path)

        Return path

    End Function

End Class
