Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class ExportExcelEntityTableSelectQueryBuilder
    Inherits BaseQueryBuilder

#Region " Base queries "

    ''' <summary>
    ''' Each result row repeats the table's own fields and carries one joined column. ColumnCount is
    ''' that table's number of column rows, so a table with three columns yields three rows, each
    ''' reporting 3. [Order] is bracketed because ORDER is an SQL keyword.
    ''' </summary>
    Private Const BASE_SELECT_SQL As String = "SELECT tbl_export_excel_entity_table.Id,Name,Description,AddFilters,AddHeaders,ImageSizeToFit,RowHeight,tbl_export_excel_entity_table.SortOrder,tbl_export_excel_entity_table.SortField,DynamicColumns," &
                                               "strftime('%Y-%m-%d %H:%M:%f',tbl_export_excel_entity_table.Modified, 'localtime')," &
                                               "(SELECT COUNT(*) FROM tbl_export_excel_entity_table_columns c WHERE tbl_export_excel_entity_table.id=c.TableId) AS ColumnCount," &
                                               "clns.Id,clns.FieldId,clns.CustomHeaderText,clns.AutoWidth,clns.Width,clns.[Order],strftime('%Y-%m-%d %H:%M:%f',clns.Modified, 'localtime')" &
                                               " FROM tbl_export_excel_entity_table"
    ''' <summary>
    ''' The LEFT JOIN keeps tables that have no columns: such a table still yields one row, with
    ''' every clns field NULL and ColumnCount 0.
    ''' </summary>
    Private Const BASE_JOIN_ENTITY_SQL As String = "LEFT JOIN tbl_export_excel_entity_table_columns AS clns ON tbl_export_excel_entity_table.Id = clns.TableId"
    Private Const BASE_ORDER_SQL As String = "ORDER BY Name COLLATE NOCASE ASC"

#End Region

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    Public Function GetSelectQuery() As SQLiteCommand
        Dim r As New SQLiteCommand
        r.CommandText = String.Format("{0} {1} {2}", BASE_SELECT_SQL, BASE_JOIN_ENTITY_SQL, BASE_ORDER_SQL)
        Return r
    End Function

    Public Function GetSelectByIdQuery(id As Integer) As SQLiteCommand
        Dim r As New SQLiteCommand
        ' Id is qualified with the table name because clns also has an Id column, which would make
        ' a bare Id ambiguous.
        r.CommandText = String.Format("{0} {1} WHERE tbl_export_excel_entity_table.Id=@id {2}", BASE_SELECT_SQL, BASE_JOIN_ENTITY_SQL, BASE_ORDER_SQL)
        r.Parameters.Add("@id", Data.DbType.Int32).Value = id
        Return r
    End Function

End Class
End Namespace
