Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
Public Class ExportCsvEntityTableSelectQueryBuilder
	Inherits BaseQueryBuilder

	''' <summary>
	''' The LEFT JOIN returns one row per column, repeating the table fields; a table with no
	''' columns still returns one row with null clns values. ColumnCount tells the reader how many
	''' rows belong to each table. Id and Modified each appear twice, so reading by name is
	''' ambiguous.
	''' </summary>
	Private Const BASE_SELECT_SQL As String = "SELECT tbl_export_csv_entity_table.Id,Name,Description,AddHeaders,Delimiter,EnclosingChar,tbl_export_csv_entity_table.SortOrder,tbl_export_csv_entity_table.SortField,DynamicColumns,tbl_export_csv_entity_table.Modified,(SELECT COUNT(*) FROM tbl_export_csv_entity_table_columns c WHERE tbl_export_csv_entity_table.id=c.TableId) AS ColumnCount,clns.Id,clns.FieldId,clns.CustomHeaderText,clns.[Order],clns.Modified FROM tbl_export_csv_entity_table"
	Private Const BASE_JOIN_ENTITY_SQL As String = "LEFT JOIN tbl_export_csv_entity_table_columns AS clns ON tbl_export_csv_entity_table.Id = clns.TableId"
	''' <summary>
	''' Only Name is sorted, so the rows within one table are not ordered by column Order, and
	''' tables sharing a Name can interleave.
	''' </summary>
	Private Const BASE_ORDER_SQL As String = "ORDER BY Name ASC"
	
	Public Sub New(ByVal manifest As IManifest)
		MyBase.New(manifest)
	End Sub

	Public Function GetSelectQuery() As SqlCommand
		Dim CMD As New SqlCommand
		CMD.CommandText = $"{BASE_SELECT_SQL} {BASE_JOIN_ENTITY_SQL} {BASE_ORDER_SQL}"
		Return CMD
	End Function
	
	''' <summary>
	''' Same shape as GetSelectQuery, restricted to one table id that is bound as an int parameter.
	''' </summary>
	Public Function GetSelectByIdQuery(ByVal id As Integer) As SqlCommand
		Dim CMD As New SqlCommand
		CMD.CommandText = $"{BASE_SELECT_SQL} {BASE_JOIN_ENTITY_SQL} WHERE tbl_export_csv_entity_table.Id=@id {BASE_ORDER_SQL}"
		CMD.Parameters.Add("@id", SqlDbType.Int).Value = id
		Return CMD
	End Function
	
End Class
End Namespace
