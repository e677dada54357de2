Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.DAL.MSSQL.Helpers

Namespace QueryBuilder
''' <summary>
''' Builds the parameterized INSERT batch for one entity type. It also queues tag-mapping commands
''' that need the new row's id.
''' </summary>
Public Class EntityInsertQueryBuilder
    Inherits EntityBaseQueryBuilder

    Public Const CACHE_MSSQL_ENTITY_INSERT_QUERY As String = "MSSQL_EntityInsertQuery"

    Private ReadOnly Par As LanviRio.DAL.MSSQL.ParameterConverter.EntityParameterConverter
    Private ReadOnly TagQb As New ManyToManyRelationQueryBuilder(Of EntityBase, Domain.Tag.Tag)(Manifest.EntityDefinition.DatabaseTableTagMapping)
    ''' <summary>
    ''' This instance's copy of the generated INSERT text is filled on first use, so later calls
    ''' skip the manifest-wide cache lookup.
    ''' </summary>
    Private CachedDynamicEntityInsertQuery As String

    Public Sub New(manifest As IManifest, entityType As Type)
        MyBase.New(manifest, entityType)
        ' The converter fills each command's parameters; it must supply a value for every
        ' placeholder that GenerateDynamicEntityInsertSql writes into the VALUES list, or the
        ' batch fails at execution.
        Par = GetParameterConverter()
    End Sub


    Public Function GetInsertQuery(ByVal ent As DynamicEntityBase) As MultipleSQLCommand
        If ent.Disposed Then
            Throw New ObjectDisposedException(NameOf(ent))
        End If
        Dim mSqlCmds As New MultipleSQLCommand()

        Dim cmd As New SqlCommand()
        cmd.CommandText = GetDynamicEntityInsertQuery()
        Par.AddParameters(cmd, ent)

        mSqlCmds.MainEntity = ent
        mSqlCmds.MainCommand = cmd
        ' Tag rows can only be written once the new id is known, so they are queued as functions
        ' of that id. A new entity always gets them when its tags were loaded, an existing one
        ' only when its tags changed. Inserts and updates are queued before the deletes of removed
        ' tags.
        If ent.TagsIsInitialized AndAlso (ent.Tags.IsDirty Or ent.IsNew) Then
            mSqlCmds.SubCommandsRequiresId.Add(
                Function(newId) TagQb.GetInsertOrUpdateQuery(ent.Tags, newId)
            )
            mSqlCmds.SubCommandsRequiresId.Add(
                Function(newId) TagQb.GetDeleteQuery(ent.Tags.RemovedItems(), newId)
            )
        End If

        Return mSqlCmds
    End Function


    Private Function GetDynamicEntityInsertQuery() As String
        Dim sb As String
        ' There are two cache levels: this instance's field, then the manifest's shared dictionary
        ' keyed by prefix and entity type name. So the SQL is generated at most once per type name
        ' across all builders sharing that manifest.
        If CachedDynamicEntityInsertQuery = Nothing Then
            ' *** Begin: Caching
            Dim key As String = $"{CACHE_MSSQL_ENTITY_INSERT_QUERY}_{EntityType.Name}"
            If Manifest.DynamicObjectCache.ContainsKey(key) Then
                sb = CStr(Manifest.DynamicObjectCache(key))
            Else
                sb = GenerateDynamicEntityInsertSql()
                Manifest.DynamicObjectCache.Add(key, sb)
            End If
            CachedDynamicEntityInsertQuery = sb
            '***** End: Caching
        Else
            sb = CachedDynamicEntityInsertQuery
        End If
        Return sb
    End Function

    Private Function GenerateDynamicEntityInsertSql() As String
        Dim sbColumnList As New System.Text.StringBuilder
        Dim sbParameterList As New System.Text.StringBuilder

        Dim ph As New ParameterHelper
        Dim params As Dictionary(Of String, ParamInfo) = ph.GenerateParamMap(EntityType)
        Dim first As Boolean = True
        ' Columns and placeholders are appended in the same pass, so the n-th column always lines
        ' up with the n-th value; e.g. entries Name→@Name and Age→@Age give "Name,Age" and
        ' "@Name,@Age".
        For Each kvp As KeyValuePair(Of String, ParamInfo) In params
            If Not first Then
                sbColumnList.Append(","c)
                sbParameterList.Append(","c)
            End If
            sbColumnList.Append(kvp.Key)
            sbParameterList.Append(kvp.Value.ParamSql)
            first = False
        Next

        Dim tableName As String = GetDynamicEntityTableName()
        Dim idFieldName As String = GetDynamicEntityIdFieldName()
        Dim modifiedFieldName As String = GetDynamicEntityModifiedFieldName()

        Dim sb As String

        Dim bqs As New EntitySelectQueryBuilder(Manifest, EntityType)


        ' The batch ends by reading back the row just inserted. SCOPE_IDENTITY() returns the
        ' identity produced in the current scope, so identities created by inserts in other
        ' scopes, such as triggers, are not picked up.
        sb = bqs.GetSelectQueryWhereIdText("(SELECT SCOPE_IDENTITY())")


        Return String.Format("INSERT INTO {0} ({1}) VALUES ({2});{3};", tableName, sbColumnList.ToString, sbParameterList.ToString, sb)
    End Function

End Class
End Namespace
