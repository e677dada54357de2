Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite

Namespace Repositories

    ''' <summary>
    ''' Base for SQLite repositories: every public helper opens its own connection from the
    ''' manifest, runs one command or a batch, and closes the connection before returning. The write
    ''' helpers wrap their work in a transaction, and the Sqlite* helpers run inside a connection
    ''' and transaction supplied by the caller.
    ''' </summary>
    Public MustInherit Class BaseRepository

        ''' <summary>
        ''' Read on every call to get the connection string, so a connection-string change in the
        ''' manifest takes effect on the next call.
        ''' </summary>
        Private _Manifest As IManifest

#Region "Constructors"
        Public Sub New(ByVal manifest As IManifest)
            _Manifest = manifest
        End Sub
#End Region 'Constructors

#Region "Properties"
        Public ReadOnly Property Manifest As IManifest
            Get
                Return _Manifest
            End Get
        End Property
#End Region 'Properties

#Region "Base Engine"

        ''' <summary>
        ''' Receives the open reader and must read all it needs before returning, because the reader
        ''' and connection are disposed right after the call.
        ''' </summary>
        Protected Delegate Sub FillDelegate(ByVal dr As SQLiteDataReader)

        ''' <summary>
        ''' Returned by commands that write a row and select back its key and modification time, in
        ''' that column order.
        ''' </summary>
        Public Class DatabaseId
            ''' <summary>
            ''' ID
            ''' </summary>
            ''' <returns></returns>
            Public Property Id As Integer
            ''' <summary>
            ''' LastModified
            ''' </summary>
            ''' <returns></returns>
            Public Property ModifiedDate As Date
        End Class

        ''' <summary>
        ''' Read-only path with no transaction, and the fill callback does the row handling. The
        ''' passed command is disposed here, so callers cannot reuse it after this call.
        ''' </summary>
        Protected Sub ExecuteDataReader(ByVal databaseCommand As SQLiteCommand, ByVal fillDelegate As FillDelegate)
            Using cnn As SQLiteConnection = SQLiteFactory.Instance.CreateConnection
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(cnn)
                Using cmd As SQLiteCommand = databaseCommand
                    databaseCommand.Connection = cnn
                    Try
                        Using dr As SQLiteDataReader = cmd.ExecuteReader
                            fillDelegate.Invoke(dr)
                        End Using
                    Catch sqliteEx As SQLiteException
                        ' Only SQLite errors get the SQL text attached; other exceptions,
                        ' including those from the fill callback, pass through unchanged.
                        Throw New SQLiteException($"{sqliteEx.Message}{Environment.NewLine}CommandText:{Environment.NewLine}{cmd.CommandText}", sqliteEx)
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Runs a single statement in its own transaction. Any failure, not only a SQLite one,
        ''' rolls back and is rethrown as a SQLiteException that carries the SQL text.
        ''' </summary>
        Protected Sub ExecuteNonQuery(ByVal databaseCommand As SQLiteCommand)
            Using cnn As SQLiteConnection = SQLiteFactory.Instance.CreateConnection
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(cnn)

                Using tr As SQLiteTransaction = cnn.BeginTransaction
                    Using cmd As SQLiteCommand = databaseCommand
                        Try
                            cmd.Connection = cnn
                            cmd.ExecuteNonQuery()
                            tr.Commit()
                        Catch ex As Exception
                            ' Rollback comes before the rethrow so that nothing from the failed
                            ' statement is kept.
                            tr.Rollback()
                            Throw New SQLiteException($"{ex.Message}{Environment.NewLine}CommandText:{Environment.NewLine}{cmd.CommandText}", ex)
                        End Try
                    End Using
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Runs a main command and its sub commands in one transaction. If a command fails,
        ''' SqliteExecuteCommand has already rolled back and the exception leaves this method before
        ''' the commit.
        ''' </summary>
        Protected Sub ExecuteMultipleNonQuery(ByVal databaseCommands As MultipleSQLiteCommand)
            Using cnn As SQLiteConnection = SQLiteFactory.Instance.CreateConnection
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(cnn)

                Using tr As SQLiteTransaction = cnn.BeginTransaction
                    SqliteExecuteCommandMultiple(cnn, tr, databaseCommands)

                    Try
                        tr.Commit()
                    Catch ex As Exception
                        tr.Rollback()
                        Throw New SQLiteException($"{ex.Message}{Environment.NewLine}Error during final commit of multiple commands", ex)
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Runs the commands in the order given, all in one transaction, so either all of them
        ''' commit or none do.
        ''' </summary>
        Protected Sub ExecuteListNonQuery(ByVal databaseCommands As IEnumerable(Of SQLiteCommand))
            Using cnn As SQLiteConnection = SQLiteFactory.Instance.CreateConnection
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(cnn)

                Using tr As SQLiteTransaction = cnn.BeginTransaction
                    SqliteExecuteCommandList(cnn, tr, databaseCommands)

                    Try
                        tr.Commit()
                    Catch ex As Exception
                        tr.Rollback()
                        Throw New SQLiteException($"{ex.Message}{Environment.NewLine}Error during final commit of list commands", ex)
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Runs with no transaction and no error wrapping, and returns the first column of the
        ''' first row as the provider gives it.
        ''' </summary>
        Protected Function ExecuteScalar(ByVal databaseCommand As SQLiteCommand) As Object
            Dim value As Object

            Using cnn As SQLiteConnection = SQLiteFactory.Instance.CreateConnection
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(cnn)
                Using cmd As SQLiteCommand = databaseCommand
                    databaseCommand.Connection = cnn
                    value = cmd.ExecuteScalar()
                End Using
            End Using

            Return value
        End Function

        ''' <summary>
        ''' Collects the first column of every row. For example, three rows with ids 4, 7 and 9 give
        ''' a list with 4, 7 and 9 in reader order.
        ''' </summary>
        Protected Function ExecuteScalarList(Of T)(ByVal databaseCommand As SQLiteCommand) As IEnumerable(Of T)
            Dim list As New List(Of T)

            Using cnn As SQLiteConnection = SQLiteFactory.Instance.CreateConnection
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(cnn)
                Using cmd As SQLiteCommand = databaseCommand
                    databaseCommand.Connection = cnn
                    Using dr As SQLiteDataReader = cmd.ExecuteReader
                        While dr.Read
                            list.Add(CType(dr.GetValue(0), T))
                        End While
                    End Using
                End Using
            End Using

            Return list
        End Function

        Protected Sub ExecuteAlterEntityTableQuery(ByVal cmds As QueryBuilder.AlterEntityTableSQLiteCommands)
            Dim violated As Boolean
            Using cnn As SQLiteConnection = SQLiteFactory.Instance.CreateConnection
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(cnn)
                Using cmdTurnFKOff As SQLiteCommand = cmds.BeforeTransactionTurnOffFK
                    Try
                        cmdTurnFKOff.Connection = cnn
                        cmdTurnFKOff.ExecuteNonQuery()
                    Catch ex As Exception
                        Throw New SQLiteException($"{ex.Message}{Environment.NewLine}Error during turning Foreign Keys off.", ex)
                    End Try
                End Using

                Using tr As SQLiteTransaction = cnn.BeginTransaction
                    ' While foreign keys are off, the alter statements can drop and rebuild tables
                    ' that other tables still reference.
                    SqliteExecuteCommandList(cnn, tr, cmds.InTransaction)

                    Using cmdVerifyFK As SQLiteCommand = cmds.InTransactionVerifyFK
                        cmdVerifyFK.Connection = cnn
                        Using dr As SQLiteDataReader = cmdVerifyFK.ExecuteReader
                            Dim dt As New DataTable("FK Violations")
                            dt.Load(dr)
                            ' The check returns one row per violation. A single row is enough to
                            ' undo all the alter statements.
                            If dt.Rows.Count > 0 Then
                                tr.Rollback()
                                violated = True
                                Throw New SQLiteException("After altering database foreign keys are violated. Transaction ROLLBACK is executed.")
                            End If
                        End Using
                    End Using

                    Try
                        If Not violated Then tr.Commit()
                    Catch ex As Exception
                        tr.Rollback()
                        Throw New SQLiteException($"{ex.Message}{Environment.NewLine}Error during final commit of alter database main transaction commands.", ex)
                    End Try
                End Using

                Using cmdTurnFKOn As SQLiteCommand = cmds.AfterTransactionTurnOnFK
                    Try
                        cmdTurnFKOn.Connection = cnn
                        cmdTurnFKOn.ExecuteNonQuery()
                    Catch ex As Exception
                        Throw New SQLiteException($"{ex.Message}{Environment.NewLine}Error during turning Foreign Keys on.", ex)
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Gives the callback an open connection and transaction so it can run several dependent
        ''' statements. Exceptions thrown by the callback are not caught here, but the Sqlite*
        ''' helpers it uses roll back before they throw.
        ''' </summary>
        Protected Sub ExecuteActionQuery(ByVal action As Action(Of SQLiteConnection, SQLiteTransaction))
            Using cnn As SQLiteConnection = SQLiteFactory.Instance.CreateConnection
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(cnn)

                Using tr As SQLiteTransaction = cnn.BeginTransaction
                    ' The commit happens only if the callback returns normally.
                    action.Invoke(cnn, tr)

                    Try
                        tr.Commit()
                    Catch ex As Exception
                        tr.Rollback()
                        Throw New SQLiteException($"{ex.Message}{Environment.NewLine}Error during final commit of action command", ex)
                    End Try
                End Using
            End Using
        End Sub

#End Region 'Base Engine

#Region "Script Execution"

        ''' <summary>
        ''' Runs the main command first and then each sub command, disposing each one. Batches with
        ''' sub commands that need an id, or with nested batches, throw after the plain commands
        ''' have run, so the caller never reaches its commit.
        ''' </summary>
        Protected Sub SqliteExecuteCommandMultiple(ByVal cnn As SQLiteConnection, ByVal tr As SQLiteTransaction, ByVal databaseCommands As MultipleSQLiteCommand)
            Using cmdMain As SQLiteCommand = databaseCommands.MainCommand
                ' A batch without a main command still runs its sub commands.
                If cmdMain IsNot Nothing Then
                    SqliteExecuteCommand(cnn, tr, cmdMain)
                End If
            End Using

            For Each cmdSub As SQLiteCommand In databaseCommands.SubCommands
                Using cmdSub
                    SqliteExecuteCommand(cnn, tr, cmdSub)
                End Using
            Next cmdSub

            ' This path has no returned id to pass on, so such batches are refused.
            If databaseCommands.SubCommandsRequiresId.Count > 0 Then
                Throw New NotSupportedException("Sub SQLcommand requires ID while main SQLcommand does not return ID")
            End If

            ' Any nested batch at all causes the throw on the first element.
            For Each multipleCmdSub As MultipleSQLiteCommand In databaseCommands.SubCommandsMultiple
                Throw New NotSupportedException("Sub SQLcommand requires ID while main SQLcommand does not return ID")
            Next

        End Sub

        ''' <summary>
        ''' Stops at the first failing command, which has already rolled back the shared
        ''' transaction.
        ''' </summary>
        Protected Sub SqliteExecuteCommandList(ByVal cnn As SQLiteConnection, ByVal tr As SQLiteTransaction, ByVal cmds As IEnumerable(Of SQLiteCommand))
            For Each cmd As SQLiteCommand In cmds
                SqliteExecuteCommand(cnn, tr, cmd)
            Next
        End Sub

        ''' <summary>
        ''' Assigns the shared connection to the command. On failure it rolls back the caller's
        ''' transaction itself, so the caller sees it already rolled back.
        ''' </summary>
        Protected Sub SqliteExecuteCommand(ByVal cnn As SQLiteConnection, ByVal tr As SQLiteTransaction, ByVal cmd As SQLiteCommand)
            ' A command with empty text counts as a no-op. This lets query builders return
            ' placeholder commands.
            If cmd.CommandText = String.Empty Then Exit Sub

            Try
                cmd.Connection = cnn
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                ' The rollback here is the reason later commands in the same batch do not run
                ' against a half-applied transaction.
                tr.Rollback()
                Throw New SQLiteException($"{ex.Message}{Environment.NewLine}CommandText:{Environment.NewLine}{cmd.CommandText}", ex)
            End Try
        End Sub

        ''' <summary>
        ''' Expects the command to return a row whose column 0 is the integer key and column 1 is
        ''' the modification time.
        ''' </summary>
        Protected Function SqliteExecuteCommandReturnsId(ByVal cnn As SQLiteConnection, ByVal tr As SQLiteTransaction, ByVal cmd As SQLiteCommand) As DatabaseId
            Dim id As New DatabaseId

            Try
                cmd.Connection = cnn
                Using dr As SQLiteDataReader = cmd.ExecuteReader
                    ' If there is no row, Read returns false, so GetInt32 throws and the catch
                    ' below rolls back and wraps the error.
                    dr.Read()
                    id.Id = dr.GetInt32(0)
                    ' The stored time is marked as UTC without any conversion, so the database
                    ' must hold UTC values.
                    id.ModifiedDate = DateTime.SpecifyKind(dr.GetDateTime(1), DateTimeKind.Utc)
                End Using
            Catch ex As Exception
                tr.Rollback()
                Throw New SQLiteException($"{ex.Message}{Environment.NewLine}CommandText:{Environment.NewLine}{cmd.CommandText}", ex)
            End Try

            Return id
        End Function

        ''' <summary>
        ''' Runs a command that changes a dynamic entity's row and returns the fresh row, then
        ''' copies that row back into the entity.
        ''' </summary>
        Protected Function SqliteExecuteCommandRefreshDynamicEntity(ByVal cnn As SQLiteConnection, ByVal tr As SQLiteTransaction, ByVal cmd As SQLiteCommand,
                                                                    ByVal ent As EntityBase, ByVal converter As EntityResultToEntityConverter) As DatabaseId
            Dim id As New DatabaseId

            Try
                cmd.Connection = cnn
                Using dr As SQLiteDataReader = cmd.ExecuteReader
                    ' If no row was changed, the entity is marked orphaned and the returned
                    ' DatabaseId keeps its defaults, Id 0 and Date.MinValue.
                    If dr.RecordsAffected = 0 Then
                        ent.MarkOrphaned()
                    Else
                        dr.Read()
                        converter.ConvertToEntityBase(dr, DirectCast(ent, DynamicEntityBase))
                        ' The id and time are taken from the refreshed entity, not read from the
                        ' reader again.
                        id.Id = ent.GetId
                        id.ModifiedDate = ent.GetModifiedDate
                    End If
                End Using
            Catch ex As Exception
                tr.Rollback()
                Throw New SQLiteException($"{ex.Message}{Environment.NewLine}CommandText:{Environment.NewLine}{cmd.CommandText}", ex)
            End Try

            Return id
        End Function

#End Region 'Script Execution

    End Class 'BaseRepository

End Namespace
