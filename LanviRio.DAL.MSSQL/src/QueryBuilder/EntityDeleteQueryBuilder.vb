Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL.MSSQL.QueryBuilder

Namespace QueryBuilder
''' <summary>
''' Builds DELETE commands that remove one entity row by id. The statement text is generated once
''' per entity type and kept in the manifest's shared cache.
''' </summary>
Public Class EntityDeleteQueryBuilder
    Inherits EntityBaseQueryBuilder

    Public Const CACHE_MSSQL_ENTITY_DELETE_QUERY As String = "MSSQL_EntityDeleteQuery"

    Public Sub New(manifest As IManifest, entityType As Type)
        MyBase.New(manifest, entityType)
    End Sub

    Public Function GetDeleteQuery(ByVal id As Integer) As SqlCommand
        Dim cmd As New SqlCommand
        cmd.CommandText = GetDynamicEntityDeleteQuery()

        Dim paramId As SqlParameter = cmd.Parameters.Add("@id", SqlDbType.Int)
        paramId.Value = id
        Return cmd
    End Function

    ''' <summary>
    ''' Returns only sub-commands, one per entity, and no main command; an empty sequence yields an
    ''' empty container. Each entity's id comes from GetId.
    ''' </summary>
    Public Function GetDeleteQuery(ByVal ents As IEnumerable(Of DynamicEntityBase)) As MultipleSQLCommand
        Dim mSqlCmds As New MultipleSQLCommand()
        For Each ent As EntityBase In ents
            mSqlCmds.SubCommands.Add(GetDeleteQuery(ent.GetId))
        Next
        Return mSqlCmds
    End Function

    Private Function GetDynamicEntityDeleteQuery() As String
        Dim sb As String
        ' *** Begin: Caching
        Dim key As String = $"{CACHE_MSSQL_ENTITY_DELETE_QUERY}_{EntityType.Name}"
        If Manifest.DynamicObjectCache.ContainsKey(key) Then
            sb = CStr(Manifest.DynamicObjectCache(key))
        Else
            Dim tableName As String = GetDynamicEntityTableName()
            Dim idFieldName As String = GetDynamicEntityIdFieldName()

            ' E.g. table People with id column Id gives "DELETE FROM People WHERE Id=@id"; the id
            ' is always bound as an Int parameter, never spliced into the text.
            sb = String.Format("DELETE FROM {0} WHERE {1}=@id", tableName, idFieldName)
            Manifest.DynamicObjectCache.Add(key, sb)
        End If
        '***** End: Caching

        Return sb
    End Function

End Class
End Namespace
