Imports System.Reflection
Imports System.Text
Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.DAL.SQLite.Conditions
Imports LanviRio.DAL.SQLite.QueryBuilder.EntityColumnExpression
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Util

Namespace QueryBuilder
''' <summary>
''' Builds the SELECT commands that read records of one type in three ways: every row up to a limit,
''' rows matching a filter with ordering, or one row by id. Each command is put together from three
''' cached pieces. These are the column list, the LEFT JOINs to the lookup tables of enum fields,
''' and a filter-to-query object that turns a filter into WHERE and ORDER BY text and binds its
''' parameters. The insert and update builders call GetSelectQueryWhereIdText to read a row back
''' after writing it.
''' </summary>
Public Class EntitySelectQueryBuilder
  Inherits EntityBaseQueryBuilder

  Public Const CACHE_SQLITE_ENTITY_SELECT_SQL As String = "SQLITE_EntitySelectSql"
  Public Const CACHE_SQLITE_ENTITY_JOIN_SQL As String = "SQLITE_EntityJoinSql"
  Public Const CACHE_SQLITE_ENTITY_FILTER_TO_QUERY As String = "SQLITE_FilterToQuery"
  Public Const FIELD_SEPERATOR As String = ", "

  Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
    MyBase.New(manifest, entityType)
  End Sub

  Public Function GetSelectQuery(ByVal limit As Int32) As SQLiteCommand
    Dim Com As New SQLiteCommand
    Dim SelectSql = GetDynamicEntitySelectSql()
    Dim TableName = GetDynamicEntityTableName()
    Dim JoinSql As String = GetDynamicEntityJoinSql()
    ' This command holds two statements: first the page of rows, then a total count over the same
    ' joins. LIMIT 1 on the count only caps its single result row, not the number of rows counted.
    Com.CommandText = $"SELECT {SelectSql} FROM {TableName} {JoinSql} LIMIT {limit};SELECT COUNT(*) FROM {TableName} {JoinSql} LIMIT 1;"
    Return Com
  End Function

  Public Function GetSelectQueryWhereFilter(ByVal filter As EntityFilter, ByVal limit As Int32) As SQLiteCommand
    Dim Com As New SQLiteCommand
    Dim SelectSql = GetDynamicEntitySelectSql()
    Dim TableName = GetDynamicEntityTableName()
    Dim JoinSql As String = GetDynamicEntityJoinSql()
    Dim FilterToQuery = GetDynamicEntityFilterToQuery()
    ' The filter object writes the WHERE text and adds its parameters to Com, so it must receive
    ' the same command that is returned.
    Dim WhereClause = FilterToQuery.FormatWhereClauseFromFilter(filter, Com)
    Dim OrderbyClause = FilterToQuery.FormatOrderbyClauseFromFilter(filter)
    ' The count statement repeats the WHERE clause but leaves out ORDER BY. It also selects the
    ' column list next to COUNT(*).
    Com.CommandText = $"SELECT {SelectSql} FROM {TableName} {JoinSql} {WhereClause} {OrderbyClause} LIMIT {limit};SELECT COUNT(*),{SelectSql} FROM {TableName} {JoinSql} {WhereClause} LIMIT 1;"
    Return Com
  End Function

  Public Function GetSelectQueryWhereId(ByVal id As Int32) As SQLiteCommand
    Dim Com As New SQLiteCommand
    Com.CommandText = GetSelectQueryWhereIdText("@id")
    Com.Parameters.Add("@id", DbType.Int32).Value = id
    Return Com
  End Function

  Public Function GetSelectQueryWhereIdText(ByVal idClause As String) As String
    Dim SelectSql = GetDynamicEntitySelectSql()
    Dim TableName = GetDynamicEntityTableName()
    Dim JoinSql As String = GetDynamicEntityJoinSql()
    Dim EntityIdFieldName = GetDynamicEntityIdFieldName()
    Return $"SELECT {SelectSql} FROM {TableName} {JoinSql} WHERE {TableName}.{EntityIdFieldName}={idClause}"
  End Function

#Region "sql SELECT clause cache"

  Private Function GetDynamicEntitySelectSql() As String
    Dim Key As String = $"{CACHE_SQLITE_ENTITY_SELECT_SQL}_{EntityType.Name}"
    If Manifest.DynamicObjectCache.ContainsKey(Key) Then
      Return CStr(Manifest.DynamicObjectCache(Key))
    Else
      Dim Sql = GenerateDynamicEntitySelectSql()
      Manifest.DynamicObjectCache.Add(Key, Sql)
      Return Sql
    End If
  End Function

  Private Function GenerateDynamicEntitySelectSql() As String
    Dim Sb As New StringBuilder
    Dim TableName As String = GetDynamicEntityTableName()
    Dim IsFirst As Boolean = True
    ' Columns follow SortByName order, and only properties carrying a BaseFieldAttribute become
    ' columns.
    For Each Prop As PropertyInfo In EntityType.GetProperties().SortByName()
      Dim Attr = Prop.GetCustomAttribute(Of BaseFieldAttribute)()
      If Not Attr Is Nothing Then
        If IsFirst = False Then Sb.Append(FIELD_SEPERATOR)
        ' Single throws unless exactly one field definition has the attribute's Id.
        Dim FieldDefinition As IBaseFieldDefinition = Manifest.EntityDefinition.Fields.Single(Function(x) x.Id = Attr.Id)
        Dim ColumnExpressionInfo As EntityColumnExpressionBuilderInfo = EntityColumnExpressionBuilder.GetColumnExpression(Manifest, FieldDefinition, TableName, False)
        Sb.Append(ColumnExpressionInfo.ColumnColumnExpression)
        Sb.Append(ColumnExpressionInfo.ColumnAsExpression)
        IsFirst = False
      End If
    Next
    Return Sb.ToString()
  End Function

  Private Function GetDynamicEntityJoinSql() As String
    Dim Key As String = $"{CACHE_SQLITE_ENTITY_JOIN_SQL}_{EntityType.Name}"
    If Manifest.DynamicObjectCache.ContainsKey(Key) Then
      Return CStr(Manifest.DynamicObjectCache(Key))
    Else
      Dim Sql = GenerateDynamicEntityJoinSql()
      Manifest.DynamicObjectCache.Add(Key, Sql)
      Return Sql
    End If
  End Function

  Private Function GenerateDynamicEntityJoinSql() As String
    Dim Sb As New StringBuilder
    Dim TableName As String = GetDynamicEntityTableName()
    For Each Prop As PropertyInfo In EntityType.GetProperties().SortByName()
      Dim AttrBase = Prop.GetCustomAttribute(Of BaseFieldAttribute)()
      ' Only enum fields get a join. TypeOf is False for Nothing, so properties without an
      ' attribute are skipped.
      If TypeOf AttrBase Is EnumFieldAttribute Then
        Dim Attr As EnumFieldAttribute = DirectCast(AttrBase, EnumFieldAttribute)
        Dim enumList As EnumFieldList = Nothing
        ' The loop has no Exit For, so if several lists share the Id, the last match wins.
        For Each CurrentList In Manifest.EnumLists
          If CurrentList.Id = Attr.EnumListId Then enumList = CurrentList
        Next
        ' LEFT JOIN keeps records whose enum column has no matching lookup row. The per-attribute
        ' alias keeps each enum field's join separate.
        Sb.Append($"LEFT JOIN {enumList.DatabaseTable} {Attr.GetEnumValueTableNameAlias()} ON {Attr.DatabaseColumn} = {Attr.GetEnumValueTableNameAlias()}.Id ")
      End If
    Next
    Return Sb.ToString()
  End Function

#End Region

#Region "Filter to SQL WHERE clause cache"

  '-> cache the filter query object in the manifest for better performance
  Private Function GetDynamicEntityFilterToQuery() As BaseFilterToQuery
    Dim Key As String = $"{CACHE_SQLITE_ENTITY_FILTER_TO_QUERY}_{EntityType.Name}"
    If Manifest.DynamicObjectCache.ContainsKey(Key) Then
      Return DirectCast(Manifest.DynamicObjectCache(Key), BaseFilterToQuery)
    Else
      Dim Loader As New FilterToQueryLoader(Manifest)
      ' The concrete filter type comes from the loader and is created through reflection with the
      ' manifest, the table name and the id column, so it needs a constructor taking those three
      ' arguments in that order.
      Dim FiltQ As BaseFilterToQuery = DirectCast(Activator.CreateInstance(Loader.GetFilterToQueryType(), Manifest, GetDynamicEntityTableName(), GetDynamicEntityIdFieldName()), BaseFilterToQuery)
      ' The object itself is cached, so one instance serves every filtered query for this type.
      Manifest.DynamicObjectCache.Add(Key, FiltQ)
      Return FiltQ
    End If
  End Function

#End Region

End Class
End Namespace
