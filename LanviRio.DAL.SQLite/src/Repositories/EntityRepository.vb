Imports System.Data.SQLite
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Entity.DynamicEntity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Tag
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.DAL.SQLite.ResultToEntityConverter
Imports LanviRio.Common.Exceptions

Namespace Repositories
''' <summary>
''' Loads, saves, deletes and checks user-defined records of one entity type. Each operation asks a
''' matching query builder for a command and runs it through the base repository's helpers. Rows are
''' turned into records by a converter type that is resolved once per entity type name, kept in the
''' manifest's shared DynamicObjectCache, and instantiated fresh for every use. Each loaded record
''' gets a lazily evaluated tag list, so its tags are queried only when first read. Saves choose
''' between insert and update for each record and mark records clean only after the commands have
''' run.
''' </summary>
Public Class EntityRepository
    Inherits BaseEntityRepository(Of DynamicEntityBase)
    Implements IEntityRepository

    Private Const CACHE_SQLITE_RESULT_TO_ENTITY_TYPE = "SQLITE_ResultToEntityConvertorType"

    ''' <summary>
    ''' Private, so every instance is built with an entity type; EntityType has no setter and is
    ''' filled only by the public constructor.
    ''' </summary>
    Private Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Sub New(manifest As IManifest, entityType As Type)
        MyBase.New(manifest)
        _EntityType = entityType
    End Sub

    Public ReadOnly Property EntityType As Type

    ''' <summary>
    ''' Reads every remaining row, and a reader with no rows yields an empty collection. One
    ''' converter serves all rows, while a new TagRepository is made for each row and captured by
    ''' that record's Lazy, so the tag query for a record runs only when its TagsProvider.Value is
    ''' first read.
    ''' </summary>
    Public Overrides Function Fill(dr As SQLiteDataReader) As IEntityCollection(Of DynamicEntityBase)
        Dim ret As New EntityCollection(Of DynamicEntityBase)
        Dim convertor = GetResultToEntityConverter()
        While dr.Read()
            Dim tagRepo As New TagRepository(Manifest)
            Dim ent = convertor.ConvertToEntityBase(dr)
            ent.TagsProvider = New Lazy(Of IEntityCollection(Of Domain.Tag.Tag))(Function() tagRepo.GetByEntity(ent))
            ret.Add(ent)
        End While
        Return ret
    End Function

    Friend Function GetResultToEntityConverter() As EntityResultToEntityConverter
        Dim convertorInstance As EntityResultToEntityConverter
        Dim convertorType As Type
        ' The key joins the constant and the entity type's Name: an entity type named Person gives
        ' "SQLITE_ResultToEntityConvertorType_Person", and two entity types with the same Name
        ' share one cached converter type.
        Dim cacheName = $"{CACHE_SQLITE_RESULT_TO_ENTITY_TYPE}_{EntityType.Name}"
        If Manifest.DynamicObjectCache.ContainsKey(cacheName) Then
            convertorType = Manifest.DynamicObjectCache(cacheName)
        Else
            ' On a cache miss the loader produces the converter type from the manifest and the
            ' type is stored, so later calls with the same key skip the loader.
            Dim loader = New ResultToEntityConverterLoader(Manifest, EntityType)
            convertorType = loader.GetResultToEntityConverterType()
            Manifest.DynamicObjectCache.Add(cacheName, convertorType)
        End If
        ' A new converter object is created on every call, and each one is bound to the manifest's
        ' shared database connection.
        convertorInstance = DirectCast(Activator.CreateInstance(convertorType), EntityResultToEntityConverter)
        convertorInstance.DataConnection = Manifest.DatabaseConnection
        Return convertorInstance
    End Function


#Region "Dynamic methods"

    Public Function GetBy(ent As DynamicEntityBase) As DynamicEntityBase Implements IEntityRepository.GetBy
        Return GetBy(ent.GetId)
    End Function

    ''' <summary>
    ''' Returns whatever ExecuteDataReaderSingle yields for the id query; the Using disposes the
    ''' command after that value has been produced.
    ''' </summary>
    Public Function GetBy(id As Integer) As DynamicEntityBase Implements IEntitySingleIdRepository(Of DynamicEntityBase).GetBy
        Dim qb As New EntitySelectQueryBuilder(Manifest, EntityType)
        Using sqlCmd As SQLiteCommand = qb.GetSelectQueryWhereId(id)
            Return ExecuteDataReaderSingle(sqlCmd)
        End Using
    End Function

    Public Function GetAll(limit As Integer) As EntityDataReaderResult(Of DynamicEntityBase) Implements IEntityDataSetRepository(Of DynamicEntityBase).GetAll
        Dim qb As New EntitySelectQueryBuilder(Manifest, EntityType)
        Using sqlCmd As SQLiteCommand = qb.GetSelectQuery(limit)
            Return ExecuteDataReaderExternalCount(sqlCmd)
        End Using
    End Function

    Public Function GetBy(filter As EntityFilter, limit As Integer) As EntityDataReaderResult(Of DynamicEntityBase) Implements IEntityDataSetRepository(Of DynamicEntityBase).GetBy
        Dim qb As New EntitySelectQueryBuilder(Manifest, EntityType)
        Using sqlCmd As SQLiteCommand = qb.GetSelectQueryWhereFilter(filter, limit)
            Return ExecuteDataReaderExternalCount(sqlCmd)
        End Using
    End Function


    ''' <summary>
    ''' IsOrphaned sends a record that is not new down the insert path as well. MarkClean runs only
    ''' after the query has executed, so an exception leaves the record dirty. Both paths hand over
    ''' a converter so the executor can read rows back as records.
    ''' </summary>
    Public Sub Save(ent As DynamicEntityBase) Implements IEntityRepository.Save
        If ent.IsNew() Or ent.IsOrphaned Then 'IsOrphaned - Required for foreign keys in tags
            Dim qb As New EntityInsertQueryBuilder(Manifest, EntityType)
            Using multipleCmd = qb.GetInsertQuery(ent)
                ExecuteMultipleDynamicEntityQuery(multipleCmd, GetResultToEntityConverter())
            End Using
        Else
            Dim qb As New EntityUpdateQueryBuilder(Manifest, EntityType)
            Using multipleCmd = qb.GetUpdateQuery(ent)
                ExecuteMultipleDynamicEntityQuery(multipleCmd, GetResultToEntityConverter())
            End Using
        End If
        ent.MarkClean()
    End Sub

    ''' <summary>
    ''' All commands are built first and then run in one ExecuteMultipleDynamicEntityQuery call.
    ''' Only IsNew is checked here, so a record that is orphaned but not new is updated. ents is
    ''' enumerated twice and must yield the same records both times, and the commands are disposed
    ''' only after every record is marked clean.
    ''' </summary>
    Public Sub Save(ents As IEnumerable(Of DynamicEntityBase)) Implements IEntityDataSetRepository(Of DynamicEntityBase).Save
        Dim sqlCommands As New List(Of MultipleSQLiteCommand)
        Dim qbInsert As New EntityInsertQueryBuilder(Manifest, EntityType)
        Dim qbUpdate As New EntityUpdateQueryBuilder(Manifest, EntityType)
        For Each ent In ents
            If ent.IsNew Then
                sqlCommands.Add(qbInsert.GetInsertQuery(ent))
            Else
                sqlCommands.Add(qbUpdate.GetUpdateQuery(ent))
            End If
        Next
        Try
            ExecuteMultipleDynamicEntityQuery(sqlCommands, GetResultToEntityConverter())
            For Each ent In ents
                ent.MarkClean()
            Next
        Finally
            For Each cmd In sqlCommands
                cmd.Dispose()
            Next
        End Try
    End Sub

    Public Sub Delete(ent As DynamicEntityBase) Implements IEntitySingleIdRepository(Of DynamicEntityBase).Delete
        Delete(ent.GetId)
    End Sub

    Public Sub Delete(id As Integer) Implements IEntitySingleIdRepository(Of DynamicEntityBase).Delete
        Dim qb As New EntityDeleteQueryBuilder(Manifest, EntityType)
        Using sqlCmd As SQLiteCommand = qb.GetDeleteQuery(id)
            ExecuteNonQuery(sqlCmd)
        End Using
    End Sub

    ''' <summary>
    ''' Builds one combined delete command for all the given records and runs it in a single call.
    ''' </summary>
    Public Sub Delete(ents As IEnumerable(Of DynamicEntityBase)) Implements IEntityRepository.Delete
        Dim qb As New EntityDeleteQueryBuilder(Manifest, EntityType)
        Using multipleCmd = qb.GetDeleteQuery(ents)
            ExecuteMultipleNonQuery(multipleCmd)
        End Using
    End Sub

    Public Function Exists(ent As DynamicEntityBase) As Boolean Implements IEntityRepository.Exists
        Return Exists(ent.GetId())
    End Function

    ''' <summary>
    ''' The scalar count is stored as Integer and converted to Boolean on return: 0 gives False and
    ''' any other count gives True.
    ''' </summary>
    Public Function Exists(id As Integer) As Boolean Implements IEntityRepository.Exists
        Dim qb As New EntityExistsQueryBuilder(Manifest, EntityType)
        Dim existsCount As Integer
        Using sqlCmd As SQLiteCommand = qb.GetExistsQuery(id)
            existsCount = ExecuteScalar(sqlCmd)
        End Using
        Return existsCount
    End Function

#End Region


End Class
End Namespace
