Imports LanviRio.Domain
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter
Imports LanviRio.Domain.Dirty

Namespace Repositories
    ''' <summary>
    ''' Base for repositories of T. Subclasses map reader rows through Fill. Every helper opens its
    ''' own connection from Manifest.DatabaseConnection.ConnectionString and closes it before
    ''' returning.
    ''' </summary>
    Public MustInherit Class BaseEntityRepository(Of T As {IDirtyBase})
        Inherits BaseRepository

        ''' <summary>
        ''' Reads the current result set of the reader. ExecuteDataReaderExternalCount relies on
        ''' Fill consuming only the first result set.
        ''' </summary>
        Public MustOverride Function Fill(dr As Microsoft.Data.SqlClient.SqlDataReader) As IEntityCollection(Of T)

        Public Sub New(manifest As Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' The passed command is disposed by the Using block and cannot be reused. Only a
        ''' SqlException is rewrapped, with the CommandText appended to help tracing; other
        ''' exceptions pass through unchanged. MarkClean runs only after a successful read with the
        ''' connection already closed.
        ''' </summary>
        Protected Function ExecuteDataReader(databaseCommand As Microsoft.Data.SqlClient.SqlCommand) As IEntityCollection(Of T)
            Dim data As IEntityCollection(Of T) = New EntityCollection(Of T)
            Using cnn As New Microsoft.Data.SqlClient.SqlConnection(Manifest.DatabaseConnection.ConnectionString)
                cnn.Open()
                Using cmd As Microsoft.Data.SqlClient.SqlCommand = databaseCommand
                    databaseCommand.Connection = cnn
                    Try
                        Using dr As Microsoft.Data.SqlClient.SqlDataReader = cmd.ExecuteReader()
                            data = Fill(dr)
                        End Using
                    Catch ex As Microsoft.Data.SqlClient.SqlException
                        Throw New System.Exception(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & cmd.CommandText, ex)
                    End Try
                End Using
            End Using
            data.MarkClean()
            Return data
        End Function

        ''' <summary>
        ''' Expects two result sets: entity rows, then one row whose first column is an Int32 total.
        ''' The third argument is True when the loaded count differs from the total; for example, 20
        ''' rows of 135 gives True and 135 of 135 gives False. If the second set has no row, Read
        ''' returns False and GetInt32 throws, and that error is not rewrapped.
        ''' </summary>
        Protected Function ExecuteDataReaderExternalCount(databaseCommand As Microsoft.Data.SqlClient.SqlCommand) As EntityDataReaderResult(Of T)
            Dim data As IEntityCollection(Of T) = New EntityCollection(Of T)
            Dim totalCount As Integer

            Using cnn As New Microsoft.Data.SqlClient.SqlConnection(Manifest.DatabaseConnection.ConnectionString)
                cnn.Open()
                Using cmd As Microsoft.Data.SqlClient.SqlCommand = databaseCommand
                    databaseCommand.Connection = cnn
                    Try
                        Using dr As Microsoft.Data.SqlClient.SqlDataReader = cmd.ExecuteReader()
                            data = Fill(dr)
                            dr.NextResult()
                            dr.Read()
                            totalCount = dr.GetInt32(0)
                        End Using
                    Catch ex As Microsoft.Data.SqlClient.SqlException
                        Throw New System.Exception(ex.Message & Environment.NewLine & "CommandText:" & Environment.NewLine & cmd.CommandText, ex)
                    End Try
                End Using
            End Using
            data.MarkClean()
            Return New EntityDataReaderResult(Of T)(data, totalCount, Not data.Count() = totalCount)
        End Function

        ''' <summary>
        ''' Returns the first entity, or Nothing when no row came back; any further rows are loaded
        ''' and then ignored.
        ''' </summary>
        Protected Function ExecuteDataReaderSingle(databaseCommand As Microsoft.Data.SqlClient.SqlCommand) As T
            Dim col As IEntityCollection(Of T) = ExecuteDataReader(databaseCommand)

            If col.Any Then
                Return col.First
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Runs one MultipleSQLCommand in a single transaction and writes the returned Id and
        ''' ModifiedDate onto MainEntity before committing. An exception from any command leaves the
        ''' Using block uncommitted, and disposing the SqlTransaction rolls it back.
        ''' </summary>
        Protected Sub ExecuteMultipleEntityQuery(databaseCommands As MultipleSQLCommand)
            Dim _id As DatabaseId
            Using cnn As New Microsoft.Data.SqlClient.SqlConnection(Manifest.DatabaseConnection.ConnectionString)
                cnn.Open()
                Using tr As Microsoft.Data.SqlClient.SqlTransaction = cnn.BeginTransaction
                    _id = ExecuteCommandMultipleReturnId(cnn, tr, databaseCommands)
                    databaseCommands.MainEntity.SetId(_id.Id)
                    databaseCommands.MainEntity.SetModifiedDate(_id.ModifiedDate)
                    Try
                        tr.Commit()
                    Catch ex As Exception
                        tr.Rollback()
                        Throw New System.Exception(ex.Message & Environment.NewLine & "Error during final commit of multiple commands", ex)
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' All entries share one transaction, so they commit together or not at all. Each
        ''' MainEntity receives its id in list order as its commands run.
        ''' </summary>
        Protected Sub ExecuteMultipleEntityQuery(databaseCommandsList As IEnumerable(Of MultipleSQLCommand))
            Dim _id As DatabaseId
            Using cnn As New Microsoft.Data.SqlClient.SqlConnection(Manifest.DatabaseConnection.ConnectionString)
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                cnn.Open()
                Using tr As Microsoft.Data.SqlClient.SqlTransaction = cnn.BeginTransaction
                    For Each databaseCommands As MultipleSQLCommand In databaseCommandsList
                        _id = ExecuteCommandMultipleReturnId(cnn, tr, databaseCommands)
                        databaseCommands.MainEntity.SetId(_id.Id)
                        databaseCommands.MainEntity.SetModifiedDate(_id.ModifiedDate)
                    Next
                    Try
                        tr.Commit()
                    Catch ex As Exception
                        tr.Rollback()
                        Throw New System.Exception(ex.Message & Environment.NewLine & "Error during final commit of multiple commands", ex)
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Passes the converter on, so the main command's result is handled by
        ''' ExecuteCommandRefreshDynamicEntity and no SetId or SetModifiedDate is done here.
        ''' </summary>
        Protected Sub ExecuteMultipleDynamicEntityQuery(databaseCommands As MultipleSQLCommand, converter As EntityResultToEntityConverter)
            Using cnn As New Microsoft.Data.SqlClient.SqlConnection(Manifest.DatabaseConnection.ConnectionString)
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                cnn.Open()
                Using tr As Microsoft.Data.SqlClient.SqlTransaction = cnn.BeginTransaction
                    ExecuteCommandMultipleReturnId(cnn, tr, databaseCommands, converter)
                    Try
                        tr.Commit()
                    Catch ex As Exception
                        tr.Rollback()
                        Throw New System.Exception(ex.Message & Environment.NewLine & "Error during final commit of multiple commands", ex)
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' List form of the dynamic variant: all entries run in one transaction and commit
        ''' together.
        ''' </summary>
        Protected Sub ExecuteMultipleDynamicEntityQuery(databaseCommandsList As IEnumerable(Of MultipleSQLCommand), converter As EntityResultToEntityConverter)
            Using cnn As New Microsoft.Data.SqlClient.SqlConnection(Manifest.DatabaseConnection.ConnectionString)
                cnn.ConnectionString = Manifest.DatabaseConnection.ConnectionString
                cnn.Open()
                Using tr As Microsoft.Data.SqlClient.SqlTransaction = cnn.BeginTransaction
                    For Each databaseCommands As MultipleSQLCommand In databaseCommandsList
                        ExecuteCommandMultipleReturnId(cnn, tr, databaseCommands, converter)
                    Next
                    Try
                        tr.Commit()
                    Catch ex As Exception
                        tr.Rollback()
                        Throw New System.Exception(ex.Message & Environment.NewLine & "Error during final commit of multiple commands", ex)
                    End Try
                End Using
            End Using
        End Sub

        Friend Function ExecuteCommandMultipleReturnId(cnn As Microsoft.Data.SqlClient.SqlConnection, tr As Microsoft.Data.SqlClient.SqlTransaction, databaseCommands As MultipleSQLCommand) As DatabaseId
            Return ExecuteCommandMultipleReturnId(cnn, tr, databaseCommands, Nothing)
        End Function

        ''' <summary>
        ''' Fixed order: the main command runs first, so its id exists before the id-dependent
        ''' factories run. Then plain SubCommands run, then SubCommandsReturnsId with their results
        ''' discarded, then the factory commands, then nested batches. Everything uses the caller's
        ''' connection and transaction. When MainCommand is Nothing, _id stays the freshly
        ''' constructed DatabaseId.
        ''' </summary>
        Friend Function ExecuteCommandMultipleReturnId(cnn As Microsoft.Data.SqlClient.SqlConnection, tr As Microsoft.Data.SqlClient.SqlTransaction, databaseCommands As MultipleSQLCommand, converter As EntityResultToEntityConverter) As DatabaseId
            Dim _id As New DatabaseId

            If converter Is Nothing Then

                ' Using disposes MainCommand once it has executed; the same applies to every
                ' sub-command below.
                Using cmd As Microsoft.Data.SqlClient.SqlCommand = databaseCommands.MainCommand
                    If cmd IsNot Nothing Then
                        _id = ExecuteCommandReturnsId(cnn, tr, cmd)
                    End If
                End Using

            Else

                Using cmd As Microsoft.Data.SqlClient.SqlCommand = databaseCommands.MainCommand
                    If cmd IsNot Nothing Then
                        _id = ExecuteCommandRefreshDynamicEntity(cnn, tr, cmd, databaseCommands.MainEntity, converter)
                    End If
                End Using

            End If

            For Each cmd As Microsoft.Data.SqlClient.SqlCommand In databaseCommands.SubCommands
                Using cmd
                    ExecuteCommand(cnn, tr, cmd)
                End Using
            Next

            For Each cmd In databaseCommands.SubCommandsReturnsId
                Using cmd
                    ExecuteCommandReturnsId(cnn, tr, cmd)
                End Using
            Next

            ' Each factory is called with the main entity's id, for example to build link rows for
            ' a row that was just inserted. Nothing commands are skipped.
            For Each cmdf As Func(Of Integer, IEnumerable(Of Microsoft.Data.SqlClient.SqlCommand)) In databaseCommands.SubCommandsRequiresId
                For Each cmd As Microsoft.Data.SqlClient.SqlCommand In cmdf.Invoke(_id.Id)
                    Using cmd
                        If cmd IsNot Nothing Then
                            ExecuteCommand(cnn, tr, cmd)
                        End If
                    End Using
                Next
            Next

            For Each cmdf As Func(Of Integer, IEnumerable(Of Microsoft.Data.SqlClient.SqlCommand)) In databaseCommands.SubCommandsRequiresIdReturnsId
                For Each cmd As Microsoft.Data.SqlClient.SqlCommand In cmdf.Invoke(_id.Id)
                    Using cmd
                        If cmd IsNot Nothing Then
                            ExecuteCommandReturnsId(cnn, tr, cmd)
                        End If
                    End Using
                Next
            Next

            'sub commands might need the Id of Main Entity (was Added new)
            For Each subMultipleCmd As MultipleSQLCommand In databaseCommands.SubCommandsMultiple
                ' Recursion uses the converter-less overload, and the nested call's DatabaseId is
                ' not used here.
                ExecuteCommandMultipleReturnId(cnn, tr, subMultipleCmd)
            Next

            Return _id
        End Function

    End Class
End Namespace
