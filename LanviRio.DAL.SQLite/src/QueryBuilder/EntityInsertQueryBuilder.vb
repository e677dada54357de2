Imports System.Text
Imports LanviRio.Common
Imports LanviRio.DAL.SQLite.Helpers
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Tag
Imports System.Data.SQLite

Namespace QueryBuilder
''' <summary>
''' Builds the command set that inserts one record: a main INSERT whose text also reads the new row
''' back, plus deferred tag-link commands that need the generated id. Parameter values come from the
''' entity through the parameter converter. The SQL text is generated once per type and cached both
''' in the manifest and in an instance field. Tag sub-commands are stored as functions of the new
''' id, so they can only be built after the insert has produced it.
''' </summary>
Public Class EntityInsertQueryBuilder
  Inherits EntityBaseQueryBuilder

  Public Const CACHE_SQLITE_ENTITY_INSERT_QUERY As String = "SQLITE_EntityInsertQuery"

  Private ReadOnly Par As LanviRio.DAL.SQLite.[ParameterConverter].EntityParameterConverter

  ''' <summary>
  ''' Links records to tags through the mapping table named in the entity definition.
  ''' </summary>
  Private ReadOnly TagQb As New ManyToManyRelationQueryBuilder(Of EntityBase, Tag)(Manifest.EntityDefinition.DatabaseTableTagMapping)

  Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
    MyBase.New(manifest, entityType)
    Par = GetParameterConverter()
  End Sub

  Public Function GetInsertQuery(ByVal ent As DynamicEntityBase) As MultipleSQLiteCommand
    If ent.Disposed Then Throw New System.ObjectDisposedException("ent")
    Dim Coms As New MultipleSQLiteCommand
    Dim Com As New SQLiteCommand
    Com.CommandText = GetDynamicEntityInsertQuery()
    Par.AddParameters(Com, ent)
    Coms.MainEntity = ent
    Coms.MainCommand = Com
    'set relation (only if initialized)
    If ent.TagsIsInitialized AndAlso (ent.Tags.IsDirty _
      Or ent.IsNew) Then
      ' Each function receives the id produced by the insert. The insert-or-update list is queued
      ' before the removal list.
      Coms.SubCommandsRequiresId.Add(Function(newId As Int32) TagQb.GetInsertOrUpdateQuery(ent.Tags, newId))
      Coms.SubCommandsRequiresId.Add(Function(newId As Int32) TagQb.GetDeleteQuery(ent.Tags.RemovedItems, newId))
    End If
    Return Coms
  End Function

  Private CachedDynamicEntityInsertQuery As String
  Private Function GetDynamicEntityInsertQuery() As String
    ' The instance field spares the dictionary lookup after the first call on this builder.
    If CachedDynamicEntityInsertQuery = Nothing Then
      Dim RetVal As String
      Dim Key As String = $"{CACHE_SQLITE_ENTITY_INSERT_QUERY}_{EntityType.Name}"
      If Manifest.DynamicObjectCache.ContainsKey(Key) Then
        RetVal = CStr(Manifest.DynamicObjectCache(Key))
      Else
        RetVal = GenerateDynamicEntityInsertSql()
        Manifest.DynamicObjectCache.Add(Key, RetVal)
      End If
      CachedDynamicEntityInsertQuery = RetVal
      Return RetVal
    Else
      Return CachedDynamicEntityInsertQuery
    End If
  End Function

  Private Function GenerateDynamicEntityInsertSql() As String
    Dim SbFields As New StringBuilder
    Dim SbParams As New StringBuilder
    Dim ParamHelper As New ParameterHelper
    Dim ParamMap = ParamHelper.GenerateParamMap(EntityType)
    Dim IsFirst As Boolean = True
    For Each Item In ParamMap
      If IsFirst = False Then
        SbFields.Append(",")
        SbParams.Append(",")
      End If
      SbFields.Append(Item.Key)
      SbParams.Append(Item.Value.ParamSql)
      IsFirst = False
    Next

    Dim TableName = GetDynamicEntityTableName()
    Dim EntityIdFieldName = GetDynamicEntityIdFieldName()
    Dim EntityModifiedFieldName = GetDynamicEntityModifiedFieldName()
    Dim SelQb As New EntitySelectQueryBuilder(Manifest, EntityType)
    ' The trailing SELECT finds the just-inserted row with last_insert_rowid(), so running the
    ' command returns the stored record with its new id and joined lookup values.
    Dim SelectSql As String = SelQb.GetSelectQueryWhereIdText("(SELECT last_insert_rowid())")
    ' For example, two map entries give "INSERT INTO T (k1,k2) VALUES (s1,s2);SELECT ...;", where
    ' each s is that entry's ParamSql, so column and value order always match.
    Return String.Format("INSERT INTO {0} ({1}) VALUES ({2});{3};", TableName, SbFields.ToString(), SbParams.ToString(), SelectSql)
  End Function

End Class
End Namespace
