Imports LanviRio.Common
Imports LanviRio.DAL.SQLite.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Tag
Imports System.Data.SQLite

Namespace QueryBuilder
''' <summary>
''' Builds the command set that saves an existing record: an UPDATE of every mapped column, followed
''' by a read-back of the row, plus tag-link commands. Unlike the insert, the id is already known,
''' so the tag commands are built at once as plain sub-commands instead of deferred functions. The
''' SQL text is cached per type in the manifest and in an instance field.
''' </summary>
Public Class EntityUpdateQueryBuilder
  Inherits EntityBaseQueryBuilder

  Public Const CACHE_SQLITE_ENTITY_UPDATE_QUERY As String = "SQLITE_EntityUpdateQuery"

  Private ReadOnly Par As LanviRio.DAL.SQLite.[ParameterConverter].EntityParameterConverter
  Private ReadOnly TagQb As New ManyToManyRelationQueryBuilder(Of EntityBase, Tag)(Manifest.EntityDefinition.DatabaseTableTagMapping)

  Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
    MyBase.New(manifest, entityType)
    Par = GetParameterConverter()
  End Sub

  Public Function GetUpdateQuery(ByVal ent As DynamicEntityBase) As MultipleSQLiteCommand
    If ent.Disposed Then Throw New System.ObjectDisposedException("ent")
    Dim Coms As New MultipleSQLiteCommand
    Dim Com As New SQLiteCommand
    Com.CommandText = GetDynamicEntityUpdateQuery()
    Par.AddParameters(Com, ent)
    ' The UPDATE's WHERE clause and the trailing SELECT both use @id, so this one parameter serves
    ' both statements.
    Com.Parameters.Add("@id", DbType.Int32).Value = ent.GetId
    Coms.MainEntity = ent
    Coms.MainCommand = Com
    'set relation (only if initialized)
    If ent.TagsIsInitialized AndAlso (ent.Tags.IsDirty _
    Or ent.IsNew) Then
      ' The entity itself is passed in place of a new id, because its id already exists.
      Coms.SubCommands.AddRange(TagQb.GetInsertOrUpdateQuery(ent.Tags, ent))
      Coms.SubCommands.AddRange(TagQb.GetDeleteQuery(ent.Tags.RemovedItems, ent))
    End If
    Return Coms
  End Function

  Private CachedDynamicEntityUpdateQuery As String
  Private Function GetDynamicEntityUpdateQuery() As String
    If CachedDynamicEntityUpdateQuery = Nothing Then
      Dim RetVal As String
      Dim Key As String = $"{CACHE_SQLITE_ENTITY_UPDATE_QUERY}_{EntityType.Name}"
      If Manifest.DynamicObjectCache.ContainsKey(Key) Then
        RetVal = CStr(Manifest.DynamicObjectCache(Key))
      Else
        RetVal = GenerateDynamicEntityUpdateSql()
        Manifest.DynamicObjectCache.Add(Key, RetVal)
      End If
      CachedDynamicEntityUpdateQuery = RetVal
      Return RetVal
    Else
      Return CachedDynamicEntityUpdateQuery
    End If
  End Function

  Private Function GenerateDynamicEntityUpdateSql() As String
    Dim SbParams As New System.Text.StringBuilder
    Dim ParamHelper As New ParameterHelper
    Dim ParamMap = ParamHelper.GenerateParamMap(EntityType)
    Dim IsFirst As Boolean = True
    For Each Item In ParamMap
      If IsFirst = False Then
        SbParams.Append(",")
      End If
      SbParams.Append(Item.Key)
      SbParams.Append("=")
      ' Each map entry becomes key=ParamSql. For example, two entries give "k1=s1,k2=s2".
      SbParams.Append(Item.Value.ParamSql)
      IsFirst = False
    Next

    Dim TableName = GetDynamicEntityTableName()
    Dim EntityIdFieldName = GetDynamicEntityIdFieldName()
    Dim EntityModifiedFieldName = GetDynamicEntityModifiedFieldName()
    Dim SelQb As New EntitySelectQueryBuilder(Manifest, EntityType)
    Dim SelectSql As String = SelQb.GetSelectQueryWhereIdText("@id")
    ' The SELECT after the UPDATE returns the row as stored, with its joined lookup values.
    Return $"UPDATE {TableName} SET {SbParams.ToString()} WHERE {EntityIdFieldName} = @id;{SelectSql};"
  End Function

End Class
End Namespace
