#Region "Imports"

Imports LanviRio.Common
Imports System.Data.SQLite
Imports LanviRio.Common.Helpers.GCHelper
Imports LanviRio.DAL.SQLite.My.Resources
Imports LanviRio.Domain.Database

#End Region

''' <summary>
''' Copies the whole database into a fixed-name file in a chosen folder using SQLite's online
''' backup, and reports every outcome as a rule on the caller's validation result instead of
''' throwing.
''' </summary>
Public Class DatabaseBackup : Implements IDatabaseBackup

#Region "Constructor"

    ''' <summary>
    ''' The backup opens its own separate connection from this object's connection string.
    ''' </summary>
    Public Sub New(dataConnection As Domain.IDatabaseConnection)
        Me.DataConnection = dataConnection
    End Sub

#End Region

#Region "Properties"

    Public ReadOnly DataConnection As Domain.IDatabaseConnection

#End Region

#Region "Methods"

    Public Sub BackupDatabase(targetFolder As String, validationResult As ValidationResult) Implements Domain.Database.IDatabaseBackup.BackupDatabase
        ' The file name is fixed, so each folder holds at most one backup, and a second call
        ' into the same folder fails at the existence check below.
        Dim targetFilename As String = System.IO.Path.Combine(targetFolder, "DatabaseBackup.dbx1")
        ' DatabaseConnection is used here only to build the target connection string. The
        ' target therefore gets the same settings as the source, and because FailIfMissing is
        ' off, opening it creates the new file.
        Dim targetConnectionString As String = New DatabaseConnection(New DatabaseConnectionInfo(targetFilename)).ConnectionString

        If (System.IO.File.Exists(targetFilename)) Then
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, String.Format(LangResource.BackupFailedBecauseBackupTargetFileAlreadyExists0, targetFilename)))
            Exit Sub
        End If

        Dim factory As SQLiteFactory = System.Data.SQLite.SQLiteFactory.Instance

        Try
            Using connection As New SQLiteConnection(Me.DataConnection.ConnectionString)
                Using destination As New SQLiteConnection(targetConnectionString)
                    connection.Open()
                    destination.Open()

                    ' A page count of -1 copies all pages in one step. The copy goes from the
                    ' source's "main" schema into the target's "main" schema, with no progress
                    ' callback.
                    connection.BackupDatabase(destination, "main", "main", -1, Nothing, 0)

                    connection.Close()
                    destination.Close()

                    ' Forces a collection and waits for finalizers so that connection handles
                    ' release both files before the method returns.
                    CollectAndWaitForPendingFinalizers()

                End Using
            End Using


        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.SQLite, LangResource.UnableToCreateDatabaseBackup, ex))
            Exit Sub
        End Try

        ' The success rule depends on the result's overall Valid state, not only on this
        ' method getting this far.
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.SQLite, String.Format(LangResource.SuccesfullyCreatedDatabaseBackup0, targetFilename)))
        End If

    End Sub

#End Region

End Class
