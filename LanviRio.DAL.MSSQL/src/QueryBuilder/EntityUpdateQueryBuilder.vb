Imports System.Collections.Generic
Imports System.Text
Imports LanviRio.DAL.MSSQL.Helpers
Imports LanviRio.DAL.MSSQL.ParameterConverter
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
''' <summary>
''' Builds the update batch for a dynamic entity, plus the tag-mapping commands that must run
''' alongside it.
''' </summary>
Public Class EntityUpdateQueryBuilder
	Inherits EntityBaseQueryBuilder
	
	Public Const CACHE_MSSQL_ENTITY_UPDATE_QUERY As String = "MSSQL_EntityUpdateQuery"

	Private ReadOnly Par As EntityParameterConverter
	''' <summary>
	''' Operates on the tag mapping table named in the entity definition and produces insert, update
	''' and delete commands for entity-tag links.
	''' </summary>
	Private ReadOnly TagQb As ManyToManyRelationQueryBuilder(Of EntityBase, LanviRio.Domain.Tag.Tag)
	
	Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
		MyBase.New(manifest, entityType)
		TagQb = New ManyToManyRelationQueryBuilder(Of EntityBase, LanviRio.Domain.Tag.Tag)(Me.Manifest.EntityDefinition.DatabaseTableTagMapping)
		Par = GetParameterConverter()
	End Sub
	
	''' <summary>
	''' Per-instance copy of the shared cache entry, so that repeated calls on one builder skip the
	''' dictionary lookup; it stays Nothing until the first call.
	''' </summary>
	Private CachedDynamicEntityUpdateQuery As String
	
	''' <summary>
	''' Throws ObjectDisposedException for a disposed entity. The main command updates the row and
	''' then reselects it in the same batch, so the caller can read back the stored values.
	''' </summary>
	Public Function GetUpdateQuery(ByVal ent As DynamicEntityBase) As MultipleSQLCommand
		If ent.Disposed Then Throw New ObjectDisposedException("ent")
		
		Dim Result As New MultipleSQLCommand
	
		Dim CMD As New SqlCommand
		CMD.CommandText = GetDynamicEntityUpdateQuery()
		Par.AddParameters(CMD, ent)
		CMD.Parameters.Add("@id", SqlDbType.Int).Value = ent.GetId
		
		
		Result.MainEntity = ent
		Result.MainCommand = CMD
		
		' Tag commands are added only when the tags were loaded and are either dirty or belong to
		' a new entity. Inserts and updates come before the deletes of removed items.
		If ent.TagsIsInitialized AndAlso (ent.Tags.IsDirty Or ent.IsNew) Then
			Result.SubCommands.AddRange(TagQb.GetInsertOrUpdateQuery(ent.Tags, ent))
			Result.SubCommands.AddRange(TagQb.GetDeleteQuery(ent.Tags.RemovedItems, ent))
		End If

		Return Result
	
	End Function

	Private Function GetDynamicEntityUpdateQuery() As String
		If Me.CachedDynamicEntityUpdateQuery = Nothing Then
			Dim CacheKey As String = String.Format("{0}_{1}", CACHE_MSSQL_ENTITY_UPDATE_QUERY, Me.EntityType.Name)

			Dim res As String

			If Manifest.DynamicObjectCache.ContainsKey(CacheKey) Then
				res = CStr(Manifest.DynamicObjectCache(CacheKey))
			Else
				res = GenerateDynamicEntityUpdateSql()
				Manifest.DynamicObjectCache.Add(CacheKey, res)
			End If
			Me.CachedDynamicEntityUpdateQuery = res
			Return res
		Else
			Return Me.CachedDynamicEntityUpdateQuery
		End If

	End Function

	Private Function GenerateDynamicEntityUpdateSql() As String
		Dim FieldsStringBuilder As New StringBuilder
		Dim ParamBuilder As New ParameterHelper
		Dim ParamMap As Dictionary(Of String, ParamInfo) = ParamBuilder.GenerateParamMap(Me.EntityType)
		Dim IsFirstField As Boolean = True
		For Each kvp As KeyValuePair(Of String, ParamInfo) In ParamMap
			If Not IsFirstField Then FieldsStringBuilder.Append(","c)
			FieldsStringBuilder.Append(kvp.Key)
			FieldsStringBuilder.Append("="c)
			FieldsStringBuilder.Append(kvp.Value.ParamSql)
			IsFirstField = False
		Next

		Dim EntityTableName As String = GetDynamicEntityTableName()
		Dim IdClause As String = GetDynamicEntityIdFieldName()
		Dim ModifiedFieldName As String = GetDynamicEntityModifiedFieldName()

        ' The select builder reads its pieces from the same manifest cache, so building it here
        ' costs generation only the first time.
        Dim SelQueryBuilder As New EntitySelectQueryBuilder(Manifest, EntityType)
        Dim SelectClause As String = SelQueryBuilder.GetSelectQueryWhereIdText("@id")

        Return $"UPDATE {EntityTableName} SET {FieldsStringBuilder.ToString} WHERE {IdClause} = @id;{SelectClause};"
	End Function

	
End Class
End Namespace
