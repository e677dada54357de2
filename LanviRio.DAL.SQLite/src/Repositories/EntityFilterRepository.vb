Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite

Namespace Repositories

    ''' <summary>
    ''' Loads filters by id or by startup flag and saves a filter's row together with its tree of
    ''' condition containers and conditions in one transaction.
    ''' </summary>
    Public Class EntityFilterRepository
        Inherits BaseEntityRepository(Of EntityFilter)
        Implements IEntityFilterRepository

#Region "Constructors"
        Public Sub New(ByVal manifest As IManifest)
            MyBase.New(manifest)
        End Sub
#End Region 'Constructors

        ''' <summary>
        ''' Turns each reader row into one EntityFilter, keeping the reader's order.
        ''' </summary>
        Public Overrides Function Fill(ByVal dr As SQLiteDataReader) As IEntityCollection(Of EntityFilter)
            Dim ec As New EntityCollection(Of EntityFilter)
            Dim bec As New EntityFilterResultToEntityConverter(Manifest)
            While dr.Read
                ec.Add(bec.ConvertToEntityBase(dr))
            End While
            Return ec
        End Function

#Region "Queries"

        ''' <summary>
        ''' Get EntityFilter by ID
        ''' </summary>
        ''' <param name="id"></param>
        ''' <returns></returns>
        Public Function GetBy(ByVal id As Integer) As EntityFilter Implements IEntityFilterRepository.GetBy
            'Queries
            Dim qb As New EntityFilterSelectQueryBuilder(Manifest)

            Dim ent As EntityFilter
            Using cmd As SQLiteCommand = qb.GetSelectByIdQuery(id)
                ent = ExecuteDataReaderSingle(cmd)
            End Using
            Return ent
        End Function

        ''' <summary>
        ''' Any failure returns Nothing and puts the exception in ex. On success, ex is left as
        ''' passed.
        ''' </summary>
        Public Function TryGetBy(ByVal id As Integer, ByRef ex As Exception) As EntityFilter Implements IEntityFilterRepository.TryGetBy
            Try
                Return GetBy(id)
            Catch ex1 As Exception
                ex = ex1
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Select Entity Ids for Startup Filters
        ''' </summary>
        ''' <returns></returns>
        Public Function GetByIsStartup() As IEntityCollection(Of EntityFilter) Implements IEntityFilterRepository.GetByIsStartup
            'Queries
            Dim qb As New EntityFilterSelectQueryBuilder(Manifest)

            Dim ids As IEnumerable(Of Integer)
            Using cmd As SQLiteCommand = qb.GetSelectByStartupIdListQuery
                ids = ExecuteScalarList(Of Integer)(cmd)
            End Using

            Dim ec As New EntityCollection(Of EntityFilter)
            ' Each id is loaded by its own GetBy call on a separate connection, so N startup
            ' filters need N+1 queries.
            For Each id As Integer In ids
                ec.Add(GetBy(id))
            Next id

            ' The collection is marked clean only after every filter has been added.
            ec.MarkClean()

            Return ec
        End Function

#End Region 'Queries

#Region "Execute Command"

        Public Sub Save(ByVal ent As EntityFilter) Implements IEntityFilterRepository.Save
            ' Only filters that are not new are written here, through SaveEntityFilterAction
            ' inside one transaction.
            If Not ent.IsNew Then
                Dim saver As New SaveEntityFilterAction(Manifest, ent)
                ExecuteActionQuery(AddressOf saver.SaveAction)
            End If

            ' This is reached only if the transaction committed. A failed save throws before the
            ' entity is marked clean.
            ent.MarkClean()
        End Sub

        Public Function Exists(ByVal id As Integer) As Boolean Implements IEntityFilterRepository.Exists
            Dim qb As New EntityFilterExistsQueryBuilder(Manifest)
            Dim res As Boolean
            Using cmd As SQLiteCommand = qb.GetExistsQuery(id)
                ' Any scalar other than 1 gives False.
                res = CInt(ExecuteScalar(cmd)) = 1
            End Using
            Return res
        End Function

        Public Sub UpdateColumnWidth(ByVal cln As EntityListColumnInfo) Implements IEntityFilterRepository.UpdateColumnWidth
            ' Columns with an Id of zero or less are skipped and nothing is written.
            If cln.Id > 0 Then
                Dim qbUpd As New EntityFilterUpdateQueryBuilder(Manifest)

                Using cmd As SQLiteCommand = qbUpd.GetEntityFilterUpdateColumnWidthQuery(cln)
                    ExecuteNonQuery(cmd)
                End Using
            End If
        End Sub

#Region "Startup"

        ''' <summary>
        ''' Save startup filters as list
        ''' </summary>
        ''' <param name="filters">Entities to save</param>
        Public Sub SaveStartupFiltersList(ByVal filters As IEnumerable(Of EntityFilter)) Implements IEntityFilterRepository.SaveStartupFiltersList
            ' All generated commands run in one transaction, so the startup list is never left
            ' half written.
            Dim qbIns As New EntityFilterInsertQueryBuilder(Manifest)
            ExecuteListNonQuery(qbIns.GetInsertStartupFiltersQuery(filters))
        End Sub

        Public Sub ClearStartupFiltersList() Implements IEntityFilterRepository.ClearStartupFiltersList
            ' Saves an empty collection, which leaves it to the insert query builder to clear the
            ' list.
            SaveStartupFiltersList(New EntityCollection(Of EntityFilter))
        End Sub
#End Region 'Startup

#End Region 'Execute Command

#Region "Action Classes"

        ''' <summary>
        ''' Inherits the repository base only to reach the protected Sqlite* helpers, and runs on
        ''' the connection and transaction that ExecuteActionQuery supplies.
        ''' </summary>
        Private Class SaveEntityFilterAction
            Inherits BaseEntityRepository(Of EntityFilter)

            Private _Entity As EntityFilter

            Public Sub New(ByVal manifest As IManifest, ByVal entity As EntityFilter)
                MyBase.New(manifest)

                _Entity = entity
            End Sub

            Public ReadOnly Property Entity As EntityFilter
                Get
                    Return _Entity
                End Get
            End Property

            ''' <summary>
            ''' Writes the filter row first, then walks the condition tree from the root, which has
            ''' no parent.
            ''' </summary>
            Public Sub SaveAction(ByVal cnn As SQLiteConnection, ByVal tr As SQLiteTransaction)
                Dim qbUpd As New EntityFilterUpdateQueryBuilder(Manifest)

                Dim ent As EntityFilter

                ent = Me.Entity

                ' The new modification time from the database is copied back to the filter.
                Using mainCommand As MultipleSQLiteCommand = qbUpd.GetEntityFilterUpdateQuery(ent)
                    Dim id As DatabaseId = SqliteExecuteCommandMultipleReturnId(cnn, tr, mainCommand)
                    ent.Modified = id.ModifiedDate
                End Using

                SaveActionConditionContainer(cnn, tr, qbUpd, ent, ent.ConditionRoot, Nothing)
            End Sub

            ''' <summary>
            ''' Depth-first save: the container itself, then its conditions, then each child
            ''' container with this container as its parent.
            ''' </summary>
            Private Sub SaveActionConditionContainer(ByVal cnn As SQLiteConnection, ByVal tr As SQLiteTransaction, ByVal qb As EntityFilterUpdateQueryBuilder,
                                                     ByVal ent As EntityFilter, ByVal cc As Domain.Conditions.ConditionContainer, ByVal ccParent As Domain.Conditions.ConditionContainer)
                Using mCmd As MultipleSQLiteCommand = qb.GetConditionContainerUpdateQuery(ent, cc, ccParent)
                    Dim id As DatabaseId = SqliteExecuteCommandMultipleReturnId(cnn, tr, mCmd)
                    ' The id is set before the conditions and children are built, so their queries
                    ' can refer to this stored container.
                    cc.Id = id.Id
                    cc.Modified = id.ModifiedDate
                End Using

                Dim lst As List(Of MultipleSQLiteCommand)

                lst = qb.GetConditionsUpdateQueries(cc)
                For Each mCmd As MultipleSQLiteCommand In lst
                    Using mCmd
                        SqliteExecuteCommandMultipleReturnId(cnn, tr, mCmd)
                    End Using
                Next mCmd

                ' Recursion depth equals the nesting depth of the condition tree.
                For Each ccChild As Domain.Conditions.ConditionContainer In cc.ConditionContainers
                    SaveActionConditionContainer(cnn, tr, qb, ent, ccChild, cc)
                Next
            End Sub

            ''' <summary>
            ''' This class is used only for saving, so reading rows is not supported.
            ''' </summary>
            Public Overrides Function Fill(ByVal dr As SQLiteDataReader) As IEntityCollection(Of EntityFilter)
                Throw New NotSupportedException
            End Function

        End Class 'SaveEntityFilterAction

#End Region 'Action Classes

    End Class 'EntityFilterRepository

End Namespace
