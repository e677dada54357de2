Imports LanviRio.Common.Language
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Query
Imports Microsoft.Data.SqlClient

Namespace Repositories
''' <summary>
''' Loads, saves and checks users' saved record filters through the base repository's helpers. Reads
''' build a command with a query builder and turn the rows into EntityFilter objects. A save runs
''' every write of the filter row and of its nested condition containers inside one transaction
''' through a private action object. That object walks the condition tree from the root and writes
''' each container before its conditions and child containers. The list of filters opened at startup
''' is read as ids and then loaded one filter at a time; it is written as one batch of commands in a
''' single transaction.
''' </summary>
Public Class EntityFilterRepository
    Inherits BaseEntityRepository(Of EntityFilter)
    Implements IEntityFilterRepository

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Converts every row of the reader into a filter with one converter, keeping the reader's row
    ''' order.
    ''' </summary>
    Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of EntityFilter)
        Dim result As New EntityCollection(Of EntityFilter)

        Dim converter = New EntityFilterResultToEntityConverter(Manifest)
        Do While dr.Read
            result.Add(converter.ConvertToEntityBase(dr))
        Loop

        Return result
    End Function


    Public Function GetBy(id As Integer) As EntityFilter Implements IEntityFilterRepository.GetBy
        Dim qb As New EntityFilterSelectQueryBuilder(Manifest)
        Using databaseCommand = qb.GetSelectByIdQuery(id)
            Return ExecuteDataReaderSingle(databaseCommand)
        End Using
    End Function

    ''' <summary>
    ''' Returns Nothing and sets ex when loading fails; on success ex is left as the caller passed
    ''' it.
    ''' </summary>
    Public Function TryGetBy(id As Integer, ByRef ex As Exception) As EntityFilter Implements IEntityFilterRepository.TryGetBy
        Try
            Return GetBy(id)
        Catch ex1 As Exception
            ex = ex1
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Reads only the startup ids, then loads each filter with GetBy, so n ids cost one query plus
    ''' n more, each on its own connection.
    ''' </summary>
    Public Function GetByIsStartup() As IEntityCollection(Of EntityFilter) Implements IEntityFilterRepository.GetByIsStartup
        Dim qb As New EntityFilterSelectQueryBuilder(Manifest)

        Dim idList As IEnumerable(Of Integer)

        Using databaseCommand = qb.GetSelectByStartupIdListQuery
            idList = ExecuteScalarList(Of Integer)(databaseCommand)
        End Using

        Dim result = New EntityCollection(Of EntityFilter)

        For Each i As Integer In idList
            result.Add(GetBy(i))
        Next
        ' Marks the collection clean so the adds above don't count as unsaved changes.
        result.MarkClean()
        Return result
    End Function

    Public Sub Save(ent As EntityFilter) Implements IEntityFilterRepository.Save
        ' Only existing filters can be saved; a new filter throws here before any database work.
        If ent.IsNew Then
            Throw New NotImplementedException
        End If

        Dim action As New SaveEntityFilterAction(Manifest, ent)
        ' All writes of the filter and its condition tree share one transaction, so a failure at
        ' any step rolls back the whole save.
        Me.ExecuteActionQuery(AddressOf action.SaveAction)
        ' Marked clean only after the commit; if the save throws, the entity stays dirty.
        ent.MarkClean()
    End Sub


    Public Function Exists(id As Integer) As Boolean Implements IEntityFilterRepository.Exists
        Dim qb As New EntityFilterExistsQueryBuilder(Manifest)
        Using databaseCommand = qb.GetExistsQuery(id)
            ' A null scalar converts to 0 and yields False; only a value of exactly 1 means the
            ' filter exists.
            Dim result = CInt(ExecuteScalar(databaseCommand))

            Return result = 1
        End Using
    End Function

    Public Sub UpdateColumnWidth(cln As EntityListColumnInfo) Implements IEntityFilterRepository.UpdateColumnWidth
        ' A column whose Id is 0 or below returns without touching the database.
        If Not cln.Id > 0 Then Exit Sub

        Dim qb As New EntityFilterUpdateQueryBuilder(Manifest)
        Using databaseCommand = qb.GetEntityFilterUpdateColumnWidthQuery(cln)
            Me.ExecuteNonQuery(databaseCommand)
        End Using
    End Sub

    Public Sub SaveStartupFiltersList(filters As IEnumerable(Of EntityFilter)) Implements IEntityFilterRepository.SaveStartupFiltersList
        Dim qb As New EntityFilterInsertQueryBuilder(Manifest)
        ' Whatever commands the builder produces for the given filters run in order in one
        ' transaction.
        Me.ExecuteListNonQuery(qb.GetInsertStartupFiltersQuery(filters))
    End Sub


    Public Sub ClearStartupFiltersList() Implements IEntityFilterRepository.ClearStartupFiltersList
        ' Saves an empty collection through the same path, so the builder's commands for zero
        ' filters decide what is written.
        Me.SaveStartupFiltersList(New EntityCollection(Of EntityFilter))
    End Sub

    ''' <summary>
    ''' Inherits the base repository so that SaveAction can use its protected command helpers on the
    ''' connection and transaction supplied by ExecuteActionQuery.
    ''' </summary>
    Private class SaveEntityFilterAction
        Inherits BaseEntityRepository(Of EntityFilter)

        Public ReadOnly Property [Entity] As EntityFilter

        Public Sub New(manifest As IManifest, entity As EntityFilter)
            MyBase.New(manifest)
            Me.Entity = entity
        End Sub

        Public Overloads Sub SaveAction(cnn As SqlConnection, tr As SqlTransaction)
            Dim filterQb As New EntityFilterUpdateQueryBuilder(Manifest)
            Dim ent = Me.Entity
            Using databaseCommand As MultipleSQLCommand = filterQb.GetEntityFilterUpdateQuery(ent)
                ' The modified date that the database returns is copied onto the entity so that it
                ' matches the stored row.
                Dim id = ExecuteCommandMultipleReturnId(cnn, tr, databaseCommand)
                ent.Modified = id.ModifiedDate
            End Using

            ' The tree walk starts at the root with no parent container.
            Me.SaveActionConditionContainer(cnn, tr, filterQb, ent, ent.ConditionRoot, Nothing)
        End Sub

        ''' <summary>
        ''' Writes one container, then its conditions, then recurses into each child with this
        ''' container as the parent; the recursion is as deep as the nesting of containers.
        ''' </summary>
        Private Sub SaveActionConditionContainer(cnn As SqlConnection, tr As SqlTransaction, qb As EntityFilterUpdateQueryBuilder, ent As EntityFilter, cc As Domain.Conditions.ConditionContainer, ccParent As Domain.Conditions.ConditionContainer)
            Dim id As DatabaseId

            Using databaseCommand As MultipleSQLCommand = qb.GetConditionContainerUpdateQuery(ent, cc, ccParent)
                id = ExecuteCommandMultipleReturnId(cnn, tr, databaseCommand)
                ' The container gets its database id before its conditions and children are built
                ' from it.
                cc.Id = id.Id
                cc.Modified = id.ModifiedDate
            End Using

            Dim cmds = qb.GetConditionsUpdateQueries(cc)
            ' Each condition command runs in the same transaction as the container.
            For Each databaseCommand In cmds
                Using databaseCommand
                    id = ExecuteCommandMultipleReturnId(cnn, tr, databaseCommand)
                End Using
            Next

            For Each subCC In cc.ConditionContainers
                Me.SaveActionConditionContainer(cnn, tr, qb, ent, subCC, cc)
            Next

        End Sub

        ''' <summary>
        ''' Not used for reading; calling it always throws.
        ''' </summary>
        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of EntityFilter)
            Throw New NotImplementedException
        End Function

    End Class

End Class

End Namespace
