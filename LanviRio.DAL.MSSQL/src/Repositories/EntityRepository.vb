Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.DAL.MSSQL.ResultToEntityConverter
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient
Imports System.Collections.Generic

Namespace Repositories
    ''' <summary>
    ''' Stores and reads records of one configurable entity type, fixed at construction as
    ''' EntityType, as DynamicEntityBase objects. Every operation builds a SqlCommand with an entity
    ''' query builder for that type and passes it to a BaseEntityRepository execute helper, and
    ''' reads come back through Fill. The row converter is a type loaded at runtime and cached in
    ''' the manifest's DynamicObjectCache under a key built from the entity type name, so later
    ''' repositories for the same type skip the loader. Each filled entity gets a lazy tag loader,
    ''' so its tags are queried only when first used.
    ''' </summary>
    Public Class EntityRepository
        Inherits BaseEntityRepository(Of DynamicEntityBase)
        Implements IEntityRepository

        ''' <summary>
        ''' Key prefix for DynamicObjectCache; GetResultToEntityConverter appends "_" and
        ''' EntityType.Name, giving "MSSQL_ResultToEntityConvertorType_Customer" for a type named
        ''' Customer.
        ''' </summary>
        Private Const CACHE_MSSQL_RESULT_TO_ENTITY_TYPE As String = "MSSQL_ResultToEntityConvertorType"
        Public ReadOnly Property EntityType As Type
            Get
                Return _EntityType
            End Get
        End Property
        Private _EntityType As Type
        ''' <summary>
        ''' Private so callers must pass an entity type; with EntityType left Nothing, building the
        ''' cache key would fail.
        ''' </summary>
        Private Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        Public Sub New(manifest As IManifest, entityType As Type)
            MyBase.New(manifest)
            _EntityType = entityType
        End Sub

#Region "IRepository"

        ''' <summary>
        ''' Each row gets its own TagRepository and a Lazy provider that captures that entity, so no
        ''' tag query runs during the read loop; tags are fetched per entity only when
        ''' TagsProvider's value is first read.
        ''' </summary>
        Public Overrides Function Fill(dr As SqlDataReader) As IEntityCollection(Of DynamicEntityBase)
            Dim resultCollection = New EntityCollection(Of DynamicEntityBase)
            Dim converter = Me.GetResultToEntityConverter

            While dr.Read
                Dim tagRepo As New TagRepository(Manifest)
                Dim ent As DynamicEntityBase = converter.ConvertToEntityBase(dr)
                ent.TagsProvider = New Lazy(Of IEntityCollection(Of Tag.Tag))(Function() tagRepo.GetByEntity(ent))
                resultCollection.Add(ent)
            End While
            Return resultCollection
        End Function

        ''' <summary>
        ''' On the first call for a key the type comes from ResultToEntityConverterLoader and is
        ''' stored in the cache; later calls read it from there. A new converter instance is created
        ''' on every call and given the manifest's database connection, so instances are not shared
        ''' between calls. The cached type must have a parameterless constructor and derive from
        ''' EntityResultToEntityConverter, or Activator.CreateInstance or the CType cast throws.
        ''' </summary>
        Friend Function GetResultToEntityConverter() As EntityResultToEntityConverter
            Dim dynamicResultToEntityConverterType As Type

            Dim key = String.Format("{0}_{1}", CACHE_MSSQL_RESULT_TO_ENTITY_TYPE, EntityType.Name)

            If Manifest.DynamicObjectCache.ContainsKey(key) Then
                dynamicResultToEntityConverterType = CType(Manifest.DynamicObjectCache.Item(key), Type)
            Else
                Dim dynamicTypeFactory = New ResultToEntityConverterLoader(Manifest, EntityType)
                dynamicResultToEntityConverterType = dynamicTypeFactory.GetResultToEntityConverterType()
                Manifest.DynamicObjectCache.Add(key, dynamicResultToEntityConverterType)
            End If

            Dim Converter = CType(Activator.CreateInstance(dynamicResultToEntityConverterType), EntityResultToEntityConverter)
            Converter.DataConnection = Manifest.DatabaseConnection
            Return Converter
        End Function

        Public Function GetBy(ent As DynamicEntityBase) As DynamicEntityBase Implements IEntityRepository.GetBy
            Return GetBy(ent.GetId)
        End Function

        Public Function GetBy(id As Integer) As DynamicEntityBase Implements IEntityRepository.GetBy
            Dim qb = New EntitySelectQueryBuilder(Manifest, EntityType)
            Using cmd = qb.GetSelectQueryWhereId(id)
                Return ExecuteDataReaderSingle(cmd)
            End Using
        End Function

        ''' <summary>
        ''' The limit goes to the query builder; ExecuteDataReaderExternalCount wraps the rows into
        ''' an EntityDataReaderResult rather than a bare collection.
        ''' </summary>
        Public Function GetAll(limit As Integer) As EntityDataReaderResult(Of DynamicEntityBase) Implements IEntityRepository.GetAll
            Dim qb = New EntitySelectQueryBuilder(Manifest, EntityType)
            Using cmd = qb.GetSelectQuery(limit)
                Return ExecuteDataReaderExternalCount(cmd)
            End Using
        End Function

        Public Function GetBy(filter As EntityFilter, limit As Integer) As EntityDataReaderResult(Of DynamicEntityBase) Implements IEntityRepository.GetBy
            Dim qb = New EntitySelectQueryBuilder(Manifest, EntityType)
            Using cmd = qb.GetSelectQueryWhereFilter(filter, limit)
                Return ExecuteDataReaderExternalCount(cmd)
            End Using
        End Function

        ''' <summary>
        ''' Orphaned entities are inserted like new ones. Both branches pass a freshly created
        ''' converter along with the command, and MarkClean runs only after the command succeeds.
        ''' </summary>
        Public Sub Save(ent As DynamicEntityBase) Implements IEntityRepository.Save
            If ent.IsNew Or ent.IsOrphaned Then 'Insert
                Dim qb = New EntityInsertQueryBuilder(Manifest, EntityType)
                Using cmd = qb.GetInsertQuery(ent)
                    ExecuteMultipleDynamicEntityQuery(cmd, Me.GetResultToEntityConverter)
                End Using
            Else 'Update
                Dim qb = New EntityUpdateQueryBuilder(Manifest, EntityType)
                Using cmd = qb.GetUpdateQuery(ent)
                    ExecuteMultipleDynamicEntityQuery(cmd, Me.GetResultToEntityConverter)
                End Using
            End If
            ent.MarkClean()
        End Sub

        ''' <summary>
        ''' Builds one command per entity with shared insert and update builders and runs them all
        ''' in a single ExecuteMultipleDynamicEntityQuery call. Here only IsNew selects an insert,
        ''' so an orphaned entity that is not new gets an update command.
        ''' </summary>
        Public Sub Save(ents As IEnumerable(Of DynamicEntityBase)) Implements IEntityRepository.Save
            Dim multiCmdList As New List(Of MultipleSQLCommand)
            Dim insertQueryBuilder = New EntityInsertQueryBuilder(Manifest, EntityType)
            Dim updateQueryBuilder = New EntityUpdateQueryBuilder(Manifest, EntityType)

            For Each ent In ents
                If ent.IsNew Then
                    multiCmdList.Add(insertQueryBuilder.GetInsertQuery(ent))
                Else
                    multiCmdList.Add(updateQueryBuilder.GetUpdateQuery(ent))
                End If
            Next

            Try
                ExecuteMultipleDynamicEntityQuery(multiCmdList, GetResultToEntityConverter)

                ' Reached only when execution succeeds, so on failure every entity keeps its pending
                ' state; ents is enumerated a second time, so it must yield the same objects again, as
                ' a list or array does.
                For Each ent In ents
                    ent.MarkClean()
                Next
            Finally
                For Each cmd In multiCmdList
                    cmd.Dispose()
                Next
            End Try
        End Sub

        Public Sub Delete(ent As DynamicEntityBase) Implements IEntityRepository.Delete
            Delete(ent.GetId)
        End Sub

        Public Sub Delete(id As Integer) Implements IEntityRepository.Delete
            Dim qb = New EntityDeleteQueryBuilder(Manifest, EntityType)
            Using cmd = qb.GetDeleteQuery(id)
                ExecuteNonQuery(cmd)
            End Using
        End Sub

        ''' <summary>
        ''' The whole collection goes into one command from GetDeleteQuery(ents), run by
        ''' ExecuteMultipleNonQuery instead of one call per id.
        ''' </summary>
        Public Sub Delete(ents As IEnumerable(Of DynamicEntityBase)) Implements IEntityRepository.Delete
            Dim qb = New EntityDeleteQueryBuilder(Manifest, EntityType)
            Using cmd = qb.GetDeleteQuery(ents)
                ExecuteMultipleNonQuery(cmd)
            End Using
        End Sub

        Public Function Exists(ent As DynamicEntityBase) As Boolean Implements IEntityRepository.Exists
            Return Exists(ent.GetId)
        End Function

        ''' <summary>
        ''' Any non-zero scalar counts as existing, e.g. 1 gives True and 0 gives False.
        ''' </summary>
        Public Function Exists(id As Integer) As Boolean Implements IEntityRepository.Exists
            Dim qb = New EntityExistsQueryBuilder(Manifest, EntityType)
            Using cmd = qb.GetExistsQuery(id)
                Return CInt(ExecuteScalar(cmd)) <> 0
            End Using
        End Function

#End Region

    End Class


End Namespace
