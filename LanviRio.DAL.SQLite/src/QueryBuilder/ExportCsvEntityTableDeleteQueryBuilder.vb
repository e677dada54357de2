Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
''' <summary>
''' Builds a parameterized command that deletes one row by id from the fixed export CSV entity
''' table. Unlike the entity builders, it needs no record type and no cache.
''' </summary>
Public Class ExportCsvEntityTableDeleteQueryBuilder
  Inherits BaseQueryBuilder

	Public Sub New(ByVal manifest As IManifest)
		MyBase.New(manifest)
	End Sub

	Public Function GetDeleteQuery(ByVal id As Int32) As SQLiteCommand
		Dim Com As New SQLiteCommand
		Com.CommandText = "DELETE FROM tbl_export_csv_entity_table WHERE id=@id"
		Com.Parameters.Add("@id", DbType.Int32).Value = id
		Return Com
	End Function

End Class
End Namespace
