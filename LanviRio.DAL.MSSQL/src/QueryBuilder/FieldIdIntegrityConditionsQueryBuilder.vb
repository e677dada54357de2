Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

''' <summary>
''' Finds condition rows whose Entity_field_id is not in the list of field ids for the entity.
''' </summary>
Public Class FieldIdIntegrityConditionsQueryBuilder
    Inherits EntityBaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
        MyBase.New(manifest, entityType)
    End Sub

    Public Function GetFieldIdIntegrityCheckQuery() As SqlCommand
        Dim dynamicEntityIdQuery = GetDynamicEntityFieldIdListSqlString()

        Dim cmd As New SqlCommand
        ' The list string goes directly after NOT IN, so it must be a parenthesized list or
        ' subquery, and it must yield no NULL, since NOT IN against a NULL matches nothing. Rows
        ' with -1 are skipped. For example, ids 7,7,12 give (7,2) and (12,1).
        cmd.CommandText = String.Format("SELECT DISTINCT(Entity_field_id) AS UnknownFieldId, COUNT(Entity_field_id) AS UnknownFieldIdCount " &
                                        "FROM tbl_conditions WHERE Entity_field_id not in {0} AND Entity_field_id <> -1 GROUP BY Entity_field_id",
                                        dynamicEntityIdQuery)
        Return cmd
    End Function

End Class
End Namespace
