Imports System.Data.SQLite

Namespace QueryBuilder
Public Class FieldIdIntegrityPrintEntityReportQueryBuilder
    Inherits LanviRio.DAL.SQLite.QueryBuilder.EntityBaseQueryBuilder

    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest, entityType As Type)
        MyBase.New(manifest, entityType)
    End Sub

    ''' <summary>
    ''' Returns one row per fieldId stored in tbl_print_entity_report_columns that is missing from
    ''' the entity's current field list, with its usage count. For example, stored ids 5,5,9 checked
    ''' against (5,7) give UnknownFieldId 9 with UnknownFieldIdCount 1.
    ''' </summary>
    Public Function GetFieldIdIntegrityCheckQuery() As SQLiteCommand
        ' This string is spliced straight into NOT IN, so it must be a parenthesised SQL list such
        ' as (5,7) or the command will not parse.
        Dim fields As String = Me.GetDynamicEntityFieldIdListSqlString()
        Return New SQLiteCommand With {
        .CommandText = String.Format("SELECT DISTINCT(fieldId) AS UnknownFieldId, COUNT(fieldId) AS UnknownFieldIdCount FROM tbl_print_entity_report_columns WHERE fieldId NOT IN {0} GROUP BY fieldId", fields)
    }
    End Function

End Class
End Namespace
