Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
''' <summary>
''' Deletes one export table definition row by id. This command alone does not remove its rows in
''' tbl_export_csv_entity_table_columns.
''' </summary>
Public Class ExportCsvEntityTableDeleteQueryBuilder
	Inherits BaseQueryBuilder
	
	Public Sub New(ByVal manifest As IManifest)
		MyBase.New(manifest)
	End Sub
	
	Public Function GetDeleteQuery(ByVal id As Integer) As SqlCommand
		Dim CMD As New SqlCommand
		CMD.CommandText = "DELETE FROM tbl_export_csv_entity_table WHERE id=@id"
		CMD.Parameters.Add("@id", SqlDbType.Int).Value = id
		Return CMD
	End Function
	
End Class
End Namespace
