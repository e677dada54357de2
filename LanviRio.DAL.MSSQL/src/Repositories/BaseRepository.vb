Imports LanviRio.Common.Logging
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace Repositories
''' <summary>
''' Runs SQL Server commands for derived repositories, and each call opens its own connection from
''' the manifest's connection string and closes it before returning. Reads go through a reader
''' callback, a single scalar or a first-column list. Writes run inside one transaction, and a call
''' commits only if none of its commands threw. The ExecuteCommand helpers take a connection and
''' transaction that are already open, so a caller can chain several commands into one commit,
''' including commands that return a new id and modified date. Failures are rethrown as a plain
''' Exception whose message adds the command text or the commit stage.
''' </summary>
Public MustInherit Class BaseRepository
    ''' <summary>
    ''' Set once by the constructor; every method reads its connection string from here.
    ''' </summary>
    Private ReadOnly _Manifest As IManifest

    Sub New(manifest As IManifest)
        _Manifest = manifest
    End Sub

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property


    ''' <summary>
    ''' Callback that consumes the reader while the connection is still open; the reader is closed
    ''' as soon as the callback returns.
    ''' </summary>
    Protected Delegate Sub FillDelegate(dr As SqlDataReader)

    ''' <summary>
    ''' Runs a query without a transaction and hands the open reader to the callback, so all row
    ''' reading must finish inside that callback.
    ''' </summary>
    Protected Sub ExecuteDataReader(databaseCommand As SqlCommand, fillDelegate As FillDelegate)

        Using cnn As New SqlConnection(Manifest.DatabaseConnection.ConnectionString)

            cnn.Open()
            ' The passed command is disposed here, so the caller must not run it again.
            Using cmd As SqlCommand = databaseCommand
                databaseCommand.Connection = cnn
                Try
                    Using dr As SqlDataReader = cmd.ExecuteReader()
                        fillDelegate.Invoke(dr)
                    End Using
                Catch ex As SqlException
                    Throw New Exception(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & cmd.CommandText, ex)
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs one command in its own transaction, so the command either takes full effect or none.
    ''' </summary>
    Protected Sub ExecuteNonQuery(databaseCommand As SqlCommand)
        Using cnn As New SqlConnection(Manifest.DatabaseConnection.ConnectionString)
            cnn.Open()
            Using tr = cnn.BeginTransaction
                Using cmd As SqlCommand = databaseCommand
                    Try
                        cmd.Connection = cnn
                        cmd.Transaction = tr
                        cmd.ExecuteNonQuery()
                        tr.Commit()
                    Catch ex As Exception
                        ' The rollback runs before the rethrow, so nothing of a failed command is
                        ' kept; the wrapped message adds the command text.
                        If tr.Connection IsNot Nothing Then
                            tr.Rollback()
                        End If
                        Throw New Exception(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & cmd.CommandText, ex)
                    End Try
                End Using
            End Using
        End Using
    End Sub


    ''' <summary>
    ''' Runs a main command and its sub-commands in one transaction.
    ''' </summary>
    Protected Sub ExecuteMultipleNonQuery(databaseCommands As MultipleSQLCommand)
        Using cnn As New SqlConnection(Manifest.DatabaseConnection.ConnectionString)
            cnn.Open()
            Using tr = cnn.BeginTransaction
                ' Runs outside the Try, so a failing command is rolled back and wrapped inside the
                ' helper, and the commit is never reached.
                ExecuteCommandMultiple(cnn, tr, databaseCommands)
                Try
                    tr.Commit()
                Catch ex As Exception
                    tr.Rollback()
                    Throw New Exception(ex.Message & Environment.NewLine & "Error during final commit of multiple commands", ex)
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs every command in order in one transaction; an empty sequence just commits an empty
    ''' transaction.
    ''' </summary>
    Protected Sub ExecuteListNonQuery(databaseCommands As IEnumerable(Of SqlCommand))
        Using cnn As New SqlConnection(Manifest.DatabaseConnection.ConnectionString)
            cnn.Open()
            Using tr = cnn.BeginTransaction
                ' A failing command stops the loop and rolls back the commands already run, so the
                ' list is all or nothing.
                ExecuteCommandList(cnn, tr, databaseCommands)
                Try
                    tr.Commit()
                Catch ex As Exception
                    tr.Rollback()
                    Throw New Exception(ex.Message & Environment.NewLine & "Error during final commit of list commands", ex)
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs the command without a transaction and returns the first column of the first row, or
    ''' Nothing when there are no rows.
    ''' </summary>
    Protected Function ExecuteScalar(databaseCommand As SqlCommand) As Object
        Dim obj As Object

        Using cnn As New SqlConnection(Manifest.DatabaseConnection.ConnectionString)
            cnn.Open()
            Using cmd As SqlCommand = databaseCommand
                databaseCommand.Connection = cnn
                obj = cmd.ExecuteScalar
            End Using
        End Using

        Return obj
    End Function

    ''' <summary>
    ''' Collects column 0 of every row in order; for example, rows 4, 9 and 12 give the list {4, 9,
    ''' 12}, and no rows give an empty list.
    ''' </summary>
    Protected Function ExecuteScalarList(Of T)(databaseCommand As SqlCommand) As IEnumerable(Of T)

        Dim m As New List(Of T)

        Using cnn As New SqlConnection(Manifest.DatabaseConnection.ConnectionString)
            cnn.Open()
            Using cmd As SqlCommand = databaseCommand
                databaseCommand.Connection = cnn
                Using dr = cmd.ExecuteReader
                    Do While dr.Read
                        ' The Object value is converted implicitly to T, so a column whose values
                        ' don't convert to T throws here.
                        m.Add(dr.GetValue(0))
                    Loop
                End Using
            End Using
        End Using

        Return m
    End Function

    ''' <summary>
    ''' Runs only the InTransaction commands of the set, in one transaction.
    ''' </summary>
    Protected Sub ExecuteAlterEntityTableQuery(cmds As AlterEntityTableSqlCommands)
        Using cnn As New SqlConnection(Manifest.DatabaseConnection.ConnectionString)
            cnn.Open()
            Using tr = cnn.BeginTransaction
                ExecuteCommandList(cnn, tr, cmds.InTransaction)
                Try
                    tr.Commit()
                Catch ex As Exception
                    tr.Rollback()
                    Throw New Exception(ex.Message & Environment.NewLine & "Error during final commit of alter database main transaction commands.", ex)
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Lets a caller run any number of steps on one connection and transaction, and commits only if
    ''' the action returns without throwing.
    ''' </summary>
    Protected Sub ExecuteActionQuery(action As Action(Of SqlConnection, SqlTransaction))

        Using cnn As New SqlConnection(Manifest.DatabaseConnection.ConnectionString)
            cnn.Open()
            Using tr As SqlTransaction = cnn.BeginTransaction
                ' An exception from the action skips the commit; disposing an uncommitted
                ' SqlTransaction rolls it back.
                action.Invoke(cnn, tr)
                Try
                    tr.Commit()
                Catch ex As Exception
                    tr.Rollback()
                    Throw New Exception(ex.Message & Environment.NewLine & "Error during final commit of action command", ex)
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Runs the main command if one is set, then each sub-command in order, all on the given
    ''' transaction.
    ''' </summary>
    Protected Sub ExecuteCommandMultiple(cnn As SqlConnection, tr As SqlTransaction, databaseCommands As MultipleSQLCommand)
        Using cmd As SqlCommand = databaseCommands.MainCommand
            If Not (cmd Is Nothing) Then
                ExecuteCommand(cnn, tr, cmd)
            End If
        End Using

        ' Each sub-command is disposed right after it runs.
        For Each cm As SqlCommand In databaseCommands.SubCommands
            Using cmd As SqlCommand = cm
                ExecuteCommand(cnn, tr, cmd)
            End Using
        Next

        ' This check comes after the main and sub-commands have already run, so the exception
        ' still leaves the transaction uncommitted, and the calling method's rollback discards
        ' their work.
        If databaseCommands.SubCommandsRequiresId.Count > 0 Then
            Throw New NotSupportedException("Sub SQLcommand requires ID while main SQLcommand does not return ID")
        End If

        ' Any nested multiple command at all causes this throw; their commands are never run here.
        For Each cm As MultipleSQLCommand In databaseCommands.SubCommandsMultiple
            Throw New NotSupportedException("Sub SQLcommand requires ID while main SQLcommand does not return ID")
        Next
    End Sub

    ''' <summary>
    ''' Runs each command in sequence on the shared connection and transaction, and does not dispose
    ''' them.
    ''' </summary>
    Protected Sub ExecuteCommandList(cnn As SqlConnection, tr As SqlTransaction, cmds As IEnumerable(Of SqlCommand))

        For Each cmd As SqlCommand In cmds
            ExecuteCommand(cnn, tr, cmd)
        Next

    End Sub


    ''' <summary>
    ''' Executes one command in the shared transaction, and on failure rolls back before rethrowing
    ''' with the command text.
    ''' </summary>
    Protected Sub ExecuteCommand(cnn As SqlConnection, tr As SqlTransaction, cmd As SqlCommand)

        ' Commands whose text is empty are skipped; in VB a Nothing string also compares equal to
        ' String.Empty, so those are skipped too.
        If Not (cmd.CommandText = String.Empty) Then
            Try
                cmd.Transaction = tr
                cmd.Connection = cnn
                cmd.ExecuteNonQuery()
            Catch ex As Exception
                If tr.Connection IsNot Nothing Then
                    tr.Rollback()
                End If
                Throw New Exception(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & cmd.CommandText, ex)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Carries the id and modified date that the database returns for a row that was written.
    ''' </summary>
    Public Class DatabaseId
        Public Property Id As Integer
        Public Property ModifiedDate As Date
    End Class

    ''' <summary>
    ''' Expects the command to return a row whose column 0 is an Int32 id and whose column 1 is a
    ''' datetime.
    ''' </summary>
    Protected Function ExecuteCommandReturnsId(cnn As SqlConnection, tr As SqlTransaction, cmd As SqlCommand) As DatabaseId

        Dim m As New DatabaseId

        Try
            cmd.Transaction = tr
            cmd.Connection = cnn
            Using dr As SqlDataReader = cmd.ExecuteReader()
                ' If the command returns no row, Read returns False and GetInt32 throws, so the
                ' transaction is rolled back and the error is wrapped.
                dr.Read()
                m.Id = dr.GetInt32(0)
                ' SpecifyKind marks the stored value as UTC without shifting the clock time; for
                ' example, 10:00 stays 10:00 with Kind Utc.
                m.ModifiedDate = Date.SpecifyKind(dr.GetDateTime(1), DateTimeKind.Utc)
            End Using
        Catch ex As Exception
            If tr.Connection IsNot Nothing Then
                tr.Rollback()
            End If
            Throw New Exception(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & cmd.CommandText, ex)
        End Try
        Return m
    End Function

    ''' <summary>
    ''' Runs a command that returns the refreshed row of the entity and loads that row into the
    ''' existing entity object.
    ''' </summary>
    Protected Function ExecuteCommandRefreshDynamicEntity(cnn As SqlConnection, tr As SqlTransaction, cmd As SqlCommand,
                                                                ent As Domain.Entity.EntityBase, converter As ResultToEntityConverter.EntityResultToEntityConverter) As DatabaseId

        Dim m As New DatabaseId

        Try
            cmd.Transaction = tr
            cmd.Connection = cnn

            Using dr As SqlDataReader = cmd.ExecuteReader()
                ' When no records are affected, the entity is marked orphaned and the returned
                ' DatabaseId keeps its defaults, Id 0 and Date.MinValue.
                If dr.RecordsAffected = 0 Then
                    ent.MarkOrphaned()
                Else
                    dr.Read()
                    converter.ConvertToEntityBase(dr, ent)
                    ' The id and date are taken from the entity after conversion, so they match
                    ' what the converter loaded from the row.
                    m.Id = ent.GetId
                    m.ModifiedDate = ent.GetModifiedDate
                End If
            End Using
        Catch ex As Exception
            If tr.Connection IsNot Nothing Then
                tr.Rollback()
            End If
            Throw New Exception(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & cmd.CommandText, ex)
        End Try
        Return m
    End Function

End Class
End Namespace
