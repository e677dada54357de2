Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Namespace QueryBuilder
''' <summary>
''' Supplies read commands that return Excel table layouts joined with their column rows.
''' </summary>
Public Class ExportExcelEntityTableSelectQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub
    ''' <summary>
    ''' ColumnCount is a subquery counting the table's column rows and is repeated on each joined
    ''' row. The result holds two columns named Id and two named Modified, which can be told apart
    ''' only by position.
    ''' </summary>
    Private Const BASE_SELECT_SQL = "SELECT tbl_export_excel_entity_table.Id,Name,Description,AddFilters,AddHeaders,ImageSizeToFit,RowHeight,tbl_export_excel_entity_table.SortOrder,tbl_export_excel_entity_table.SortField,DynamicColumns,tbl_export_excel_entity_table.Modified,(SELECT COUNT(*) FROM tbl_export_excel_entity_table_columns c WHERE tbl_export_excel_entity_table.id=c.TableId) AS ColumnCount,clns.Id,clns.FieldId,clns.CustomHeaderText,clns.AutoWidth,clns.Width,clns.[Order],clns.Modified FROM tbl_export_excel_entity_table"
    ''' <summary>
    ''' The LEFT JOIN yields one row per column. For example, a layout with three columns gives
    ''' three rows. A layout with no columns still gives one row, with the clns fields NULL and
    ''' ColumnCount 0.
    ''' </summary>
    Private Const BASE_JOIN_ENTITY_SQL = "LEFT JOIN tbl_export_excel_entity_table_columns AS clns ON tbl_export_excel_entity_table.Id = clns.TableId"
    Private Const BASE_ORDER_SQL = "ORDER BY Name ASC"

    Public Function GetSelectQuery() As SqlCommand
        Dim cmd As New SqlCommand()
        cmd.CommandText = String.Format("{0} {1} {2}", BASE_SELECT_SQL, BASE_JOIN_ENTITY_SQL, BASE_ORDER_SQL)
        Return cmd
    End Function

    ''' <summary>
    ''' The Id filter keeps only the rows of one layout, one row per column, or one row if the
    ''' layout has no columns.
    ''' </summary>
    Public Function GetSelectByIdQuery(ByVal id As Integer) As SqlCommand
        Dim cmd As New SqlCommand()
        cmd.CommandText = String.Format("{0} {1} WHERE tbl_export_excel_entity_table.Id=@id {2}", BASE_SELECT_SQL, BASE_JOIN_ENTITY_SQL, BASE_ORDER_SQL)
        cmd.Parameters.Add("@id", Data.SqlDbType.Int).Value = id
        Return cmd
    End Function

End Class
End Namespace
