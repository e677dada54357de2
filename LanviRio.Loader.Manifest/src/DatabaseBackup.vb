Imports System.IO
Imports LanviRio.Common
Imports LanviRio.DAL
Imports LanviRio.Domain.Manifest

''' <summary>
''' Keeps the backups of one database below a backups root: each database gets its own folder,
''' named after its file, and each backup a new time-stamped folder in it, into which the database
''' engine copies the database.
''' </summary>
Public Class DatabaseBackup

    Public ReadOnly Property ManifestBase As IManifestBase

    Public Sub New(manifestBase As IManifestBase)
        _ManifestBase = manifestBase
    End Sub

    ''' <summary>
    ''' Does nothing for a connection that does not support backups. Otherwise the engine reports
    ''' its success or failure as a rule on the validation result.
    ''' </summary>
    Public Sub BackupDatabase(validationResult As ValidationResult, rootDirectory As String)
        If Not Me.ManifestBase.DatabaseConnection.SupportBackups Then Return

        Dim targetFolder As String = Path.Combine(ComputeDatabaseBackupDirectory(rootDirectory), DateTime.Now.ToString("yyyyMMdd_HHmmss_fff"))
        Directory.CreateDirectory(targetFolder)

        Factory.GetDatabaseBackupInstance(Me.ManifestBase.DatabaseConnection).BackupDatabase(targetFolder, validationResult)
    End Sub

    ''' <summary>
    ''' The folder of this database's backups; it need not exist yet.
    ''' </summary>
    Public Function ComputeDatabaseBackupDirectory(rootDirectory As String) As String
        Return Path.Combine(rootDirectory, Path.GetFileNameWithoutExtension(Me.ManifestBase.DatabaseConnection.Path))
    End Function

    ''' <summary>
    ''' The number of backups made of this database below the root.
    ''' </summary>
    Public Function BackupCount(rootDirectory As String) As Integer
        Dim directory As String = ComputeDatabaseBackupDirectory(rootDirectory)
        If Not IO.Directory.Exists(directory) Then Return 0
        Return IO.Directory.GetDirectories(directory).Length
    End Function

    ''' <summary>
    ''' The size in bytes of all backups made of this database below the root.
    ''' </summary>
    Public Function BackupSize(rootDirectory As String) As Long
        Dim directory As String = ComputeDatabaseBackupDirectory(rootDirectory)
        If Not IO.Directory.Exists(directory) Then Return 0
        Return New DirectoryInfo(directory).GetFiles("*", SearchOption.AllDirectories).Sum(Function(f) f.Length)
    End Function

End Class
