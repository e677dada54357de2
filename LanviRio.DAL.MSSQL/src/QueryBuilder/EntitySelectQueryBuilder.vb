Imports System.Linq
Imports System.Reflection
Imports System.Text
Imports LanviRio.Common
Imports LanviRio.DAL.MSSQL.Conditions
Imports LanviRio.DAL.MSSQL.Helpers
Imports LanviRio.DAL.MSSQL.QueryBuilder.EntityColumnExpression
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
''' <summary>
''' Builds SELECT commands for the dynamic entity type. The select list, the join text and the
''' filter translator are each generated once per entity type name and stored in
''' Manifest.DynamicObjectCache, so later builders for the same type reuse them without reflecting
''' over the properties again.
''' </summary>
Public Class EntitySelectQueryBuilder
	Inherits EntityBaseQueryBuilder
	
	''' <summary>
	''' Cache keys are formed as "{prefix}_{EntityType.Name}", for example
	''' "MSSQL_EntitySelectSql_Customer". Because only the type's Name is used, two types with the
	''' same Name in different namespaces map to one cache entry.
	''' </summary>
	Public Const CACHE_MSSQL_ENTITY_SELECT_SQL As String = "MSSQL_EntitySelectSql"
	Public Const CACHE_MSSQL_ENTITY_JOIN_SQL As String = "MSSQL_EntityJoinSql"
	Public Const CACHE_MSSQL_ENTITY_FILTER_TO_QUERY As String = "MSSQL_FilterToQuery"
	
	Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
		MyBase.New(manifest, entityType)
		
	End Sub
	
	Public Const FIELD_SEPERATOR As String = ", "
	
	''' <summary>
	''' Returns two result sets in one batch: first the rows capped at limit, then a count over the
	''' same FROM and joins that ignores limit, so the caller gets both the page and the full total.
	''' The limit value is formatted straight into the text; for example, 50 gives "SELECT TOP 50
	''' ...;SELECT TOP 1 COUNT(*) ...".
	''' </summary>
	Public Function GetSelectQuery(ByVal limit As Integer) As SqlCommand
		Dim CMD As New SqlCommand
		Dim SelectSql As String = GetDynamicEntitySelectSql()
		Dim TableName As String = GetDynamicEntityTableName()
		Dim JoinSql As String = GetDynamicEntityJoinSql()
		
		CMD.CommandText = String.Format("SELECT TOP {3} {0} FROM {1} {2};SELECT TOP 1 COUNT(*) FROM {1} {2};", SelectSql, TableName, JoinSql, limit)
	
		Return CMD
	
	End Function
	
	''' <summary>
	''' The count statement repeats the WHERE clause but not the ORDER BY, so it totals every
	''' matching row rather than just the returned page.
	''' </summary>
	Public Function GetSelectQueryWhereFilter(ByVal filter As EntityFilter, ByVal limit As Integer) As SqlCommand
		Dim CMD As New SqlCommand
		Dim SelectSql As String = GetDynamicEntitySelectSql()
		Dim TableName As String = GetDynamicEntityTableName()
		Dim JoinSql As String = GetDynamicEntityJoinSql()
		Dim FilterToQuery As BaseFilterToQuery = GetDynamicEntityFilterToQuery()
		
		' The filter translator receives CMD so it can add the parameters its WHERE text refers
		' to; the finished text and those parameters therefore travel together in the same
		' command.
		Dim WhereClause As String = FilterToQuery.FormatWhereClauseFromFilter(filter, CMD)
		Dim OrderByClause As String = FilterToQuery.FormatOrderbyClauseFromFilter(filter)

		CMD.CommandText = String.Format("SELECT TOP {5} {0} FROM {1} {2} {3} {4};SELECT TOP 1 COUNT(*) FROM {1} {2} {3};", SelectSql, TableName, JoinSql, WhereClause, OrderByClause, limit)
		
		Return CMD
	
	End Function
	
	Public Function GetSelectQueryWhereId(ByVal id As Integer) As SqlCommand
		Dim CMD As New SqlCommand
	
		CMD.CommandText = GetSelectQueryWhereIdText("@id")
		CMD.Parameters.Add("@id", SqlDbType.Int).Value = id
		Return CMD
	
	End Function
	
	Public Function GetSelectQueryWhereIdText(ByVal idClause As String) As String
		Dim SelectSql As String = GetDynamicEntitySelectSql()
		Dim TableName As String = GetDynamicEntityTableName()
		Dim JoinSql As String = GetDynamicEntityJoinSql()
		Dim IdFieldName As String = GetDynamicEntityIdFieldName()
		
		Return String.Format("SELECT {0} FROM {1} {2} WHERE {1}.{3}={4}", SelectSql, TableName, JoinSql, IdFieldName, idClause)
		
	End Function
	

	''' <summary>
	''' Looks up the cache first and generates the SQL only on a miss; the result is added under the
	''' type-specific key for every later caller.
	''' </summary>
	Private Function GetDynamicEntitySelectSql() As String
		Dim CacheKey As String = String.Format("{0}_{1}", CACHE_MSSQL_ENTITY_SELECT_SQL, Me.EntityType.Name)
		If Manifest.DynamicObjectCache.ContainsKey(CacheKey) Then
			Return CStr(Manifest.DynamicObjectCache(CacheKey))
		Else
			Dim GeneratedSql As String = GenerateDynamicEntitySelectSql()
			Manifest.DynamicObjectCache.Add(CacheKey, GeneratedSql)
			Return GeneratedSql
		End If
	End Function

	Private Function GenerateDynamicEntitySelectSql() As String
		Dim SelectStringBuilder As New StringBuilder
		Dim EntityTableName As String = GetDynamicEntityTableName()
		Dim IsFirstField As Boolean = True

		' Properties are sorted by name, so the column order stays the same on every generation.
		' Properties without a BaseFieldAttribute are skipped before the separator is written, so
		' no stray comma is left behind.
		For Each _EntityTypeProperty As System.Reflection.PropertyInfo In Me.EntityType.GetProperties.SortByName
			Dim FieldAttribute As BaseFieldAttribute = _EntityTypeProperty.GetCustomAttribute(Of BaseFieldAttribute)
			If FieldAttribute Is Nothing Then Continue For

			If Not IsFirstField Then SelectStringBuilder.Append(FIELD_SEPERATOR)

			' Single throws if the manifest has no field definition with the attribute's Id, or
			' has more than one.
			Dim FieldDefinition As IBaseFieldDefinition = Manifest.EntityDefinition.Fields.Single(Function(x) x.Id = FieldAttribute.Id)
			
			Dim CEB As EntityColumnExpressionBuilderInfo = EntityColumnExpressionBuilder.GetColumnExpression(Manifest, FieldDefinition, EntityTableName, False)
			
			SelectStringBuilder.Append(CEB.ColumnColumnExpression)
			SelectStringBuilder.Append(CEB.ColumnAsExpression)
			IsFirstField = False
		Next

		Return SelectStringBuilder.ToString
	End Function

	Private Function GetDynamicEntityJoinSql() As String
		Dim CacheKey As String = String.Format("{0}_{1}", CACHE_MSSQL_ENTITY_JOIN_SQL, Me.EntityType.Name)
		If Manifest.DynamicObjectCache.ContainsKey(CacheKey) Then
			Return CStr(Manifest.DynamicObjectCache(CacheKey))
		Else
			Dim GeneratedSql As String = GenerateDynamicEntityJoinSql()
			Manifest.DynamicObjectCache.Add(CacheKey, GeneratedSql)
			Return GeneratedSql
		End If
	End Function

	''' <summary>
	''' Emits one LEFT JOIN per enum-field property, aliased by GetEnumValueTableNameAlias, so rows
	''' whose enum column is null or unmatched are still returned. The sort matches the select
	''' list's property order.
	''' </summary>
	Private Function GenerateDynamicEntityJoinSql() As String
		Dim JoinStringBuilder As New StringBuilder
		Dim EntityTableName As String = GetDynamicEntityTableName()

		For Each _EntityTypeProperty As System.Reflection.PropertyInfo In Me.EntityType.GetProperties.SortByName
			Dim FieldAttribute As BaseFieldAttribute = _EntityTypeProperty.GetCustomAttribute(Of BaseFieldAttribute)
			' TypeOf on Nothing evaluates to False, so properties without any field attribute fall
			' through here without an explicit null check.
			If TypeOf FieldAttribute Is EnumFieldAttribute Then
				Dim EnumAttribute As EnumFieldAttribute = DirectCast(FieldAttribute, EnumFieldAttribute)
				Dim EnumFieldList As EnumFieldList = Nothing
				' If several lists share the Id, the last one wins. If none matches, EnumFieldList
				' stays Nothing and reading DatabaseTable below throws.
				For Each _EnumList As EnumFieldList In Manifest.EnumLists
					If _EnumList.Id = EnumAttribute.EnumListId Then EnumFieldList = _EnumList
				Next
				JoinStringBuilder.Append($"LEFT JOIN {EnumFieldList.DatabaseTable} {EnumAttribute.GetEnumValueTableNameAlias} ON {EnumAttribute.DatabaseColumn} = {EnumAttribute.GetEnumValueTableNameAlias}.Id ")
			End If
		Next

		Return JoinStringBuilder.ToString
	End Function

	''' <summary>
	''' The translator's concrete type comes from FilterToQueryLoader and is created by reflection.
	''' That type must therefore have a constructor taking the manifest, the table name and the id
	''' field name. The single cached instance is shared by every builder of this entity type.
	''' </summary>
	Private Function GetDynamicEntityFilterToQuery() As BaseFilterToQuery
		Dim CacheKey As String = String.Format("{0}_{1}", CACHE_MSSQL_ENTITY_FILTER_TO_QUERY, Me.EntityType.Name)
		If Manifest.DynamicObjectCache.ContainsKey(CacheKey) Then
			Return DirectCast(Manifest.DynamicObjectCache(CacheKey), BaseFilterToQuery)
		Else
			Dim Loader As New FilterToQueryLoader(Me.Manifest)
			
			Dim Filter As BaseFilterToQuery = DirectCast(Activator.CreateInstance(Loader.GetFilterToQueryType, Manifest, GetDynamicEntityTableName, GetDynamicEntityIdFieldName), BaseFilterToQuery)
			Manifest.DynamicObjectCache.Add(CacheKey, Filter)

			Return Filter
		End If
	End Function
End Class
End Namespace
