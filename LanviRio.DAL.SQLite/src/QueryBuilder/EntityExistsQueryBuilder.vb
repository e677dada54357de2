Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
''' <summary>
''' Builds a parameterized count query that tells whether a record of the given type with a given id
''' exists. The text is cached in the manifest per type name.
''' </summary>
Public Class EntityExistsQueryBuilder
  Inherits EntityBaseQueryBuilder

  Public Const CACHE_SQLITE_ENTITY_EXISTS_QUERY As String = "SQLITE_EntityExistsQuery"

	Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
		MyBase.New(manifest, entityType)
	End Sub

	Public Function GetExistsQuery(ByVal id As Int32) As SQLiteCommand
		Dim Com As New SQLiteCommand
		Com.CommandText = GetDynamicEntityExistsQuery()
		Com.Parameters.Add("@id", DbType.Int32).Value = id
		Return Com
	End Function

	Private Function GetDynamicEntityExistsQuery() As String
    Dim Key As String = $"{CACHE_SQLITE_ENTITY_EXISTS_QUERY}_{EntityType.Name}"
    If Manifest.DynamicObjectCache.ContainsKey(Key) Then
      Return CStr(Manifest.DynamicObjectCache(Key))
		Else
			Dim TableName = GetDynamicEntityTableName()
			Dim EntityIdFieldName = GetDynamicEntityIdFieldName()
			' count(*) always returns exactly one row, holding 0 when no record has that id.
			Dim Sql As String = $"SELECT count(*) FROM {TableName} WHERE {EntityIdFieldName} = @id"
      Manifest.DynamicObjectCache.Add(Key, Sql)
      Return Sql
    End If
	End Function

End Class
End Namespace
