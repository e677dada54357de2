Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

''' <summary>
''' Reports fieldId values in report column rows that no longer match a field id of the entity.
''' </summary>
Public Class FieldIdIntegrityPrintEntityReportQueryBuilder
    Inherits EntityBaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
        MyBase.New(manifest, entityType)
    End Sub

    Public Function GetFieldIdIntegrityCheckQuery() As SqlCommand
        Dim dynamicEntityIdQuery = GetDynamicEntityFieldIdListSqlString()

        Dim cmd As New SqlCommand
        ' Each unknown fieldId comes back once with a count of how many report columns use it; for
        ' example, 9,9 gives (9,2). Rows with a NULL fieldId never qualify for NOT IN and so are
        ' never reported.
        cmd.CommandText = String.Format("SELECT DISTINCT(fieldId) AS UnknownFieldId, COUNT(fieldId) AS UnknownFieldIdCount " &
                                        "FROM tbl_print_entity_report_columns WHERE fieldId NOT IN {0} GROUP BY fieldId",
                                        dynamicEntityIdQuery)
        Return cmd
    End Function

End Class
End Namespace
