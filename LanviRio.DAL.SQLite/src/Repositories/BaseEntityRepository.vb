Imports LanviRio.Domain
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Entity
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports System.Data.SQLite

Namespace Repositories
    ''' <summary>
    ''' Repositories derive from this for entities of type T and supply Fill to turn reader rows
    ''' into entities; every read or save here opens its own connection from the manifest's
    ''' connection string and disposes it before returning.
    ''' </summary>
    Public MustInherit Class BaseEntityRepository(Of T As IDirtyBase)
        Inherits BaseRepository

        ''' <summary>
        ''' Create associated entities from datareader 
        ''' </summary>
        ''' <param name="dr">SQLite datareader</param>
        Public MustOverride Function Fill(ByVal dr As SQLiteDataReader) As IEntityCollection(Of T)

        Public Sub New(ByVal manifest As Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

#Region "Protected"
        ''' <summary>
        ''' The command is disposed here after one use, so callers must build a fresh command for
        ''' each call.
        ''' </summary>
        Protected Function ExecuteDataReader(ByVal databaseCommand As SQLiteCommand) As IEntityCollection(Of T)
            Dim returnEntities As IEntityCollection(Of T) = New EntityCollection(Of T)
            Using openedConnection As SQLiteConnection = SQLiteFactory.Instance.CreateConnection()
                openedConnection.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(openedConnection)

                Using databaseCommand
                    databaseCommand.Connection = openedConnection
                    Try
                        Using dr As SQLiteDataReader = databaseCommand.ExecuteReader
                            ' The reader is disposed as soon as Fill returns, so Fill must read
                            ' every row it needs before returning.
                            returnEntities = Me.Fill(dr)
                        End Using
                    Catch ex As SQLiteException
                        ' The new exception carries the failing SQL text in its message and keeps
                        ' the original as the inner exception.
                        Throw New SQLiteException(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & databaseCommand.CommandText, ex)
                    End Try
                End Using
            End Using

            ' Marking the loaded entities clean keeps freshly read data from looking modified to
            ' dirty tracking.
            returnEntities.MarkClean()
            Return returnEntities
        End Function

        ''' <summary>
        ''' The command text must produce two result sets: the rows Fill reads, then one row whose
        ''' first column is an integer total.
        ''' </summary>
        Protected Function ExecuteDataReaderExternalCount(ByVal databaseCommand As SQLiteCommand) As EntityDataReaderResult(Of T)

            Dim externalCount As Integer
            Dim returnEntities As IEntityCollection(Of T) = New EntityCollection(Of T)
            Using openedConnection As SQLiteConnection = SQLiteFactory.Instance.CreateConnection()
                openedConnection.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(openedConnection)

                Using databaseCommand
                    databaseCommand.Connection = openedConnection
                    Try
                        Using dr As SQLiteDataReader = databaseCommand.ExecuteReader
                            returnEntities = Me.Fill(dr)

                            dr.NextResult()
                            ' The result of Read is not checked, so the second result set must
                            ' contain a row before GetInt32 reads it.
                            dr.Read()
                            externalCount = dr.GetInt32(0)

                        End Using
                    Catch ex As SQLiteException
                        Throw New SQLiteException(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & databaseCommand.CommandText, ex)
                    End Try
                End Using
            End Using

            returnEntities.MarkClean()
            ' With 20 rows read and a total of 135, hasMoreData is True; with 135 and 135 it is
            ' False, and any mismatch in either direction also gives True.
            Dim hasMoreData As Boolean = Not returnEntities.Count = externalCount
            Return New EntityDataReaderResult(Of T)(returnEntities, externalCount, hasMoreData)
        End Function

        ''' <summary>
        ''' Only the first entity is returned and any further rows are ignored; with no rows the
        ''' result is Nothing, the default for T.
        ''' </summary>
        Protected Function ExecuteDataReaderSingle(ByVal databaseCommand As SQLiteCommand) As T
            Dim ec As IEntityCollection(Of T) = Me.ExecuteDataReader(databaseCommand)
            If ec.Any Then
                Return ec.First
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' The main command, every sub-command and every nested batch run on one connection inside
        ''' one transaction, and the main entity is given its new Id and modified date once they
        ''' have all run.
        ''' </summary>
        Protected Sub ExecuteMultipleEntityQuery(ByVal databaseCommands As MultipleSQLiteCommand)

            Using cnn As SQLiteConnection = SQLiteFactory.Instance.CreateConnection()
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(cnn)

                ' A transaction disposed without a commit is rolled back, so an exception thrown
                ' by any command before Commit undoes every earlier statement in the save.
                Using tr As SQLiteTransaction = cnn.BeginTransaction
                    Dim returnId As DatabaseId = Me.SqliteExecuteCommandMultipleReturnId(cnn, tr, databaseCommands)

                    databaseCommands.MainEntity.SetId(returnId.Id)
                    databaseCommands.MainEntity.SetModifiedDate(returnId.ModifiedDate)

                    Try
                        tr.Commit()
                    Catch ex As Exception
                        tr.Rollback()
                        Throw New SQLiteException(ex.Message & Environment.NewLine & "Error during final commit of multiple commands", ex)
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' All batches share a single transaction, so either every entity in the list is saved or
        ''' none is; each entity receives its Id as soon as its own batch has run.
        ''' </summary>
        Protected Sub ExecuteMultipleEntityQuery(ByVal databaseCommandsList As IEnumerable(Of MultipleSQLiteCommand))
            Using cnn As SQLiteConnection = SQLiteFactory.Instance.CreateConnection()
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(cnn)

                Using tr As SQLiteTransaction = cnn.BeginTransaction
                    For Each databaseCommands As MultipleSQLiteCommand In databaseCommandsList
                        Dim returnId As DatabaseId = Me.SqliteExecuteCommandMultipleReturnId(cnn, tr, databaseCommands)

                        databaseCommands.MainEntity.SetId(returnId.Id)
                        databaseCommands.MainEntity.SetModifiedDate(returnId.ModifiedDate)
                    Next
                    Try
                        tr.Commit()
                    Catch ex As Exception
                        tr.Rollback()
                        Throw New SQLiteException(ex.Message & Environment.NewLine & "Error during final commit of multiple commands", ex)
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' With a converter the main command's result refreshes the main entity through
        ''' SqliteExecuteCommandRefreshDynamicEntity, so the Id and date are not set here.
        ''' </summary>
        Protected Sub ExecuteMultipleDynamicEntityQuery(ByVal databaseCommands As MultipleSQLiteCommand, ByVal converter As EntityResultToEntityConverter)

            Using cnn As SQLiteConnection = SQLiteFactory.Instance.CreateConnection()
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(cnn)
                Using tr As SQLiteTransaction = cnn.BeginTransaction
                    Me.SqliteExecuteCommandMultipleReturnId(cnn, tr, databaseCommands, converter)
                    Try
                        tr.Commit()
                    Catch ex As Exception
                        tr.Rollback()
                        Throw New SQLiteException(ex.Message & Environment.NewLine & "Error during final commit of multiple commands", ex)
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Each batch is refreshed through the same converter, and all of them commit or fail
        ''' together.
        ''' </summary>
        Protected Sub ExecuteMultipleDynamicEntityQuery(ByVal databaseCommandsList As IEnumerable(Of MultipleSQLiteCommand), ByVal converter As EntityResultToEntityConverter)
            Using cnn As SQLiteConnection = SQLiteFactory.Instance.CreateConnection()
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                OpenWithBindFunctions(cnn)
                Using tr As SQLiteTransaction = cnn.BeginTransaction
                    For Each databaseCommands As MultipleSQLiteCommand In databaseCommandsList
                        Me.SqliteExecuteCommandMultipleReturnId(cnn, tr, databaseCommands, converter)
                    Next
                    Try
                        tr.Commit()
                    Catch ex As Exception
                        tr.Rollback()
                        Throw New SQLiteException(ex.Message & Environment.NewLine & "Error during final commit of multiple commands", ex)
                    End Try
                End Using
            End Using
        End Sub
#End Region


        ''' <summary>
        ''' DO NOT MAKE PUBLIC, FOR INTERNAL USE ONLY
        ''' </summary>
        Friend Function SqliteExecuteCommandMultipleReturnId(ByVal cnn As SQLiteConnection, ByVal tr As SQLiteTransaction, ByVal databaseCommands As MultipleSQLiteCommand) As DatabaseId
            ' Passing Nothing as the converter selects the plain path, which reads the Id back
            ' with SqliteExecuteCommandReturnsId.
            Return Me.SqliteExecuteCommandMultipleReturnId(cnn, tr, databaseCommands, Nothing)
        End Function


        ''' <summary>
        ''' The order matters: the main command runs first so its Id exists, then the independent
        ''' sub-commands, then the commands built from that Id, and last the nested batches; if
        ''' MainCommand is Nothing, returnId stays a new DatabaseId and that value is handed to the
        ''' Id factories.
        ''' </summary>
        Friend Function SqliteExecuteCommandMultipleReturnId(ByVal cnn As SQLiteConnection, ByVal tr As SQLiteTransaction, ByVal databaseCommands As MultipleSQLiteCommand, ByVal converter As EntityResultToEntityConverter) As DatabaseId
            'execute main command and return value
            Dim returnId As New DatabaseId
            If converter Is Nothing Then
                ' Using also disposes the main command once it has run, so a MultipleSQLiteCommand
                ' cannot be executed twice.
                Using command As SQLiteCommand = databaseCommands.MainCommand
                    If command IsNot Nothing Then
                        returnId = Me.SqliteExecuteCommandReturnsId(cnn, tr, command)
                    End If
                End Using
            Else
                Using command As SQLiteCommand = databaseCommands.MainCommand
                    If command IsNot Nothing Then
                        returnId = Me.SqliteExecuteCommandRefreshDynamicEntity(cnn, tr, command, databaseCommands.MainEntity, converter)
                    End If
                End Using
            End If

            'execute commands that don't depend on the main command's value
            For Each innerCommand As SQLiteCommand In databaseCommands.SubCommands
                Using innerCommand
                    Me.SqliteExecuteCommand(cnn, tr, innerCommand)
                End Using
            Next

            For Each innerCommand As SQLiteCommand In databaseCommands.SubCommandsReturnsId
                Using innerCommand
                    ' The Id returned by these commands is discarded; only the main command's Id
                    ' is passed on.
                    Me.SqliteExecuteCommandReturnsId(cnn, tr, innerCommand)
                End Using
            Next

            'execute commands that depend on the main command's value
            For Each getCommand As Func(Of Integer, IEnumerable(Of SQLiteCommand)) In databaseCommands.SubCommandsRequiresId
                ' Each factory is invoked only now, with the main command's Id, so if the main
                ' insert returns 42 the factory builds its commands with 42; Nothing entries in
                ' what it yields are skipped.
                For Each innerCommand As SQLiteCommand In getCommand.Invoke(returnId.Id)
                    Using innerCommand
                        If innerCommand IsNot Nothing Then
                            Me.SqliteExecuteCommand(cnn, tr, innerCommand)
                        End If
                    End Using
                Next
            Next

            For Each getCommand As Func(Of Integer, IEnumerable(Of SQLiteCommand)) In databaseCommands.SubCommandsRequiresIdReturnsId
                ' These work like the commands above, but they are executed through the
                ' id-returning call, and whatever Id they return is ignored.
                For Each innerCommand As SQLiteCommand In getCommand.Invoke(returnId.Id)
                    Using innerCommand
                        If innerCommand IsNot Nothing Then
                            Me.SqliteExecuteCommandReturnsId(cnn, tr, innerCommand)
                        End If
                    End Using
                Next
            Next

            'execute subcommands commands that are MultipleSqliteCommand
            For Each subCommand As MultipleSQLiteCommand In databaseCommands.SubCommandsMultiple
                ' Nested batches recurse on the same connection and transaction, but always
                ' without the converter; their returned Id is discarded and their MainEntity is
                ' not updated here.
                Me.SqliteExecuteCommandMultipleReturnId(cnn, tr, subCommand)
            Next

            Return returnId
        End Function
    End Class
End Namespace
