Imports System.Data.SQLite
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
    ''' <summary>
    ''' Builds read commands that return CSV export tables together with their columns in one joined
    ''' result.
    ''' </summary>
    Public Class ExportCsvEntityTableSelectQueryBuilder : Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' The LEFT JOIN yields one row per column, repeating the table fields on each row. A table
        ''' with no columns still yields one row whose clns fields are NULL and whose ColumnCount is
        ''' 0. Both timestamps are converted from stored UTC to local time, and readers see the
        ''' values by this expression order.
        ''' </summary>
        Const BASE_SELECT_SQL = "SELECT tbl_export_csv_entity_table.Id,Name,Description,AddHeaders,Delimiter,EnclosingChar," & "tbl_export_csv_entity_table.SortOrder,tbl_export_csv_entity_table.SortField,DynamicColumns," & "strftime('%Y-%m-%d %H:%M:%f',tbl_export_csv_entity_table.Modified, 'localtime'),(SELECT COUNT(*) FROM tbl_export_csv_entity_table_columns c WHERE tbl_export_csv_entity_table.id=c.TableId) AS ColumnCount," & "clns.Id,clns.FieldId,clns.CustomHeaderText,clns.[Order],strftime('%Y-%m-%d %H:%M:%f',clns.Modified, 'localtime') " & "FROM tbl_export_csv_entity_table"
        Const BASE_JOIN_ENTITY_SQL = "LEFT JOIN tbl_export_csv_entity_table_columns AS clns ON tbl_export_csv_entity_table.Id = clns.TableId"
        ''' <summary>
        ''' Sorts by table name only, case-insensitively, so the column rows within one table come
        ''' back in no guaranteed order.
        ''' </summary>
        Const BASE_ORDER_SQL = "ORDER BY Name COLLATE NOCASE ASC"

        Public Function GetSelectQuery() As SQLiteCommand
            Dim selectCmd As SQLiteCommand = New SQLiteCommand()
            selectCmd.CommandText = String.Format("{0} {1} {2}", BASE_SELECT_SQL, BASE_JOIN_ENTITY_SQL, BASE_ORDER_SQL)
            Return selectCmd
        End Function

        Public Function GetSelectByIdQuery(ByVal id As Integer) As SQLiteCommand
            Dim selectCmd As SQLiteCommand = New SQLiteCommand()
            ' The WHERE clause must sit between the JOIN and the ORDER BY for the SQL to be valid.
            ' An unknown id returns no rows.
            selectCmd.CommandText = String.Format("{0} {1} WHERE tbl_export_csv_entity_table.Id=@id {2}", BASE_SELECT_SQL, BASE_JOIN_ENTITY_SQL, BASE_ORDER_SQL)
            selectCmd.Parameters.Add("@id", System.Data.DbType.Int32).Value = id
            Return selectCmd
        End Function
    End Class
End Namespace
