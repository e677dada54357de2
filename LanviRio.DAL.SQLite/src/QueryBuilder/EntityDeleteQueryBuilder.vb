Imports System.Data.SQLite
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
''' <summary>
''' Builds parameterized DELETE commands that remove one record of the given type by id, or one
''' command per record for a batch. The SQL text is generated once per type and stored in the
''' manifest's shared cache, so later builders for the same type reuse it.
''' </summary>
Public Class EntityDeleteQueryBuilder
  Inherits EntityBaseQueryBuilder

  Public Const CACHE_SQLITE_ENTITY_DELETE_QUERY As String = "SQLITE_EntityDeleteQuery"

  Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
    MyBase.New(manifest, entityType)
  End Sub

  Public Function GetDeleteQuery(ByVal id As Int32) As SQLiteCommand
    Dim Com As New SQLiteCommand
    Com.CommandText = GetDynamicEntityDeleteQuery()
    Com.Parameters.Add("@id", DbType.Int32).Value = id
    Return Com
  End Function

  ''' <summary>
  ''' Each record adds its own sub-command bound to its id. An empty sequence yields a
  ''' MultipleSQLiteCommand with no sub-commands.
  ''' </summary>
  Public Function GetDeleteQuery(ByVal ents As IEnumerable(Of DynamicEntityBase)) As MultipleSQLiteCommand
    Dim Commands As New MultipleSQLiteCommand
    For Each Ent As DynamicEntityBase In ents
      Commands.SubCommands.Add(GetDeleteQuery(Ent.GetId))
    Next
    Return Commands
  End Function

  Private Function GetDynamicEntityDeleteQuery() As String
    ' The cache key uses only the type's Name, without its namespace.
    Dim Key As String = $"{CACHE_SQLITE_ENTITY_DELETE_QUERY}_{EntityType.Name}"
    If Manifest.DynamicObjectCache.ContainsKey(Key) Then
      Return CStr(Manifest.DynamicObjectCache(Key))
    Else
      Dim TableName = GetDynamicEntityTableName()
      Dim EntityIdFieldName = GetDynamicEntityIdFieldName()
      Dim Sql As String = $"DELETE FROM {TableName} WHERE {EntityIdFieldName}=@id"
      Manifest.DynamicObjectCache.Add(Key, Sql)
      Return Sql
    End If
  End Function

End Class
End Namespace
