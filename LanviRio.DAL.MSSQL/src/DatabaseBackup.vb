Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Database

Public Class DatabaseBackup
    Implements IDatabaseBackup

    Public Sub New(dataConnection As IDatabaseConnection)
        Me.DataConnection = dataConnection
    End Sub

    ''' <summary>
    ''' Set only in the constructor.
    ''' </summary>
    Public ReadOnly DataConnection As IDatabaseConnection

    Public Sub BackupDatabase(targetFolder As String, validationResult As ValidationResult) Implements IDatabaseBackup.BackupDatabase

    End Sub

End Class
