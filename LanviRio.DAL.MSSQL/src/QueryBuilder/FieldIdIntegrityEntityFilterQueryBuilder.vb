Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

''' <summary>
''' Reports field ids referenced in tbl_filters_view that are absent from the entity's field id
''' list.
''' </summary>
Public Class FieldIdIntegrityEntityFilterQueryBuilder
    Inherits EntityBaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
        MyBase.New(manifest, entityType)
    End Sub

    Public Function GetFieldIdIntegrityCheckQuery() As SqlCommand
        Dim dynamicEntityIdQuery = GetDynamicEntityFieldIdListSqlString()

        Dim cmd As New SqlCommand
        ' Groups by field_id, so each unknown id appears once with its number of occurrences; for
        ' example, rows 4,4,4 give (4,3). The inserted list must be a parenthesized list or
        ' subquery that yields no NULL, because NOT IN against a NULL matches no row.
        cmd.CommandText = String.Format("SELECT DISTINCT(field_id) AS UnknownFieldId, COUNT(field_id) AS UnknownFieldIdCount " &
                                        "FROM tbl_filters_view WHERE field_id NOT IN {0} GROUP BY field_id",
                                        dynamicEntityIdQuery)
        Return cmd
    End Function

End Class
End Namespace
