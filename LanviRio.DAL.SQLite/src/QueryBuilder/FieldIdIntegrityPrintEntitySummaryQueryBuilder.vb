Imports System.Data.SQLite

Namespace QueryBuilder
Public Class FieldIdIntegrityPrintEntitySummaryQueryBuilder
    Inherits LanviRio.DAL.SQLite.QueryBuilder.EntityBaseQueryBuilder

    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest, entityType As Type)
        MyBase.New(manifest, entityType)
    End Sub

    ''' <summary>
    ''' Works the same way as the report-columns check, but over tbl_print_entity_summary_rows. For
    ''' example, stored ids 3,4,4 checked against (3) give one row: 4 with a count of 2.
    ''' </summary>
    Public Function GetFieldIdIntegrityCheckQuery() As SQLiteCommand
        ' This string is spliced unchanged into NOT IN, so it must be a parenthesised SQL list for
        ' the command to parse.
        Dim fields As String = Me.GetDynamicEntityFieldIdListSqlString()
        Return New SQLiteCommand With {
        .CommandText = String.Format("SELECT DISTINCT(fieldId) AS UnknownFieldId, COUNT(fieldId) AS UnknownFieldIdCount FROM tbl_print_entity_summary_rows WHERE fieldId NOT IN {0} GROUP BY fieldId", fields)
    }
    End Function

End Class
End Namespace
