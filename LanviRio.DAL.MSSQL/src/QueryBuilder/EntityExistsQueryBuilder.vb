Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.DAL.MSSQL.QueryBuilder

Namespace QueryBuilder
''' <summary>
''' Builds a parameterized row-count query that tells whether a row with a given id exists in the
''' entity's table.
''' </summary>
Public Class EntityExistsQueryBuilder
    Inherits EntityBaseQueryBuilder

    Public Const CACHE_MSSQL_ENTITY_EXISTS_QUERY As String = "MSSQL_EntityExistsQuery"

    Public Sub New(manifest As IManifest, entityType As Type)
        MyBase.New(manifest, entityType)
    End Sub

    ''' <summary>
    ''' Executing this returns a single count: 0 when no row has the id, otherwise the number of
    ''' matching rows.
    ''' </summary>
    Public Function GetExistsQuery(ByVal id As Integer) As SqlCommand
        Dim cmd As New SqlCommand
        cmd.CommandText = GetDynamicEntityExistsQuery()

        Dim paramId As SqlParameter = cmd.Parameters.Add("@id", SqlDbType.Int)
        paramId.Value = id
        Return cmd
    End Function


    Private Function GetDynamicEntityExistsQuery() As String
        Dim sb As String
        ' *** Begin: Caching
        Dim key As String = $"{CACHE_MSSQL_ENTITY_EXISTS_QUERY}_{EntityType.Name}"
        ' The key uses its own prefix plus the entity type name, so the exists and delete
        ' statements for one type never overwrite each other in the shared dictionary.
        If Manifest.DynamicObjectCache.ContainsKey(key) Then
            sb = CStr(Manifest.DynamicObjectCache(key))
        Else
            Dim tableName As String = GetDynamicEntityTableName()
            Dim idFieldName As String = GetDynamicEntityIdFieldName()
            sb = String.Format("SELECT count(*) FROM {0} WHERE {1} = @id", tableName, idFieldName)
            Manifest.DynamicObjectCache.Add(key, sb)
        End If
        '***** End: Caching
        Return sb
    End Function

End Class
End Namespace
