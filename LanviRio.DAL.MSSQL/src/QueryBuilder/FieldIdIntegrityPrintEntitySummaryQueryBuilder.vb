Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

''' <summary>
''' Reports fieldId values in summary rows that no longer match a field id of the entity.
''' </summary>
Public Class FieldIdIntegrityPrintEntitySummaryQueryBuilder
    Inherits EntityBaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
        MyBase.New(manifest, entityType)
    End Sub

    Public Function GetFieldIdIntegrityCheckQuery() As SqlCommand
        Dim dynamicEntityIdQuery = GetDynamicEntityFieldIdListSqlString()

        Dim cmd As New SqlCommand
        ' The list from GetDynamicEntityFieldIdListSqlString is pasted directly after NOT IN, so
        ' it must form a valid parenthesized list or subquery. Each unknown id is returned once
        ' with its number of summary rows.
        cmd.CommandText = String.Format("SELECT DISTINCT(fieldId) AS UnknownFieldId, COUNT(fieldId) AS UnknownFieldIdCount " &
                                        "FROM tbl_print_entity_summary_rows WHERE fieldId NOT IN {0} GROUP BY fieldId",
                                        dynamicEntityIdQuery)
        Return cmd
    End Function

End Class
End Namespace
