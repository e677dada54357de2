Imports System.Collections.Generic
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
''' <summary>
''' Builds the insert for a CSV export table definition, along with the column inserts that need the
''' new table's id.
''' </summary>
Public Class ExportCsvEntityTableInsertQueryBuilder
	Inherits BaseQueryBuilder
	
	Public Sub New(ByVal manifest As IManifest)
		MyBase.New(manifest)
	End Sub
	
	''' <summary>
	''' The main insert stamps Modified with GETDATE and then selects Id and Modified of the row
	''' just created through SCOPE_IDENTITY, so the caller can read back both. Reading SortField.Id
	''' throws if SortField is Nothing.
	''' </summary>
	Public Function GetInsertQuery(ByVal ent As ExportCsvEntityTable) As MultipleSQLCommand
		Dim Result As New MultipleSQLCommand
		
		Dim UploadQuery1 As New SqlCommand
		
		UploadQuery1.CommandText = "INSERT INTO tbl_export_csv_entity_table (Name,Description,AddHeaders,Delimiter,EnclosingChar,SortOrder,SortField,DynamicColumns,Modified) VALUES (@Name,@Description,@AddHeaders,@Delimiter,@EnclosingChar,@SortOrder,@SortField,@DynamicColumns,GETDATE());SELECT Id,Modified FROM tbl_export_csv_entity_table WHERE Id=SCOPE_IDENTITY()"
		UploadQuery1.Parameters.Add("@Name", SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
		UploadQuery1.Parameters.Add("@Description", SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
		UploadQuery1.Parameters.Add("@AddHeaders", SqlDbType.Bit).Value = ent.AddHeader
		UploadQuery1.Parameters.Add("@Delimiter", SqlDbType.Char).Value = ent.Delimiter
		UploadQuery1.Parameters.Add("@EnclosingChar", SqlDbType.Char).Value = ent.EnclosingChar
		UploadQuery1.Parameters.Add("@SortOrder", SqlDbType.Int).Value = ent.SortOrder
		UploadQuery1.Parameters.Add("@SortField", SqlDbType.Int).Value = ent.SortField.Id
		UploadQuery1.Parameters.Add("@DynamicColumns", SqlDbType.Bit).Value = ent.DynamicColumns
		Result.MainCommand = UploadQuery1
		Result.MainEntity = ent
		
		' Column inserts are deferred as a function of the new id, because TableId is unknown
		' until the main insert has run. The lambda captures ent, so columns added before it is
		' invoked are included.
		Result.SubCommandsRequiresIdReturnsId.Add(Function(newId As Integer) Me.GetColumnInsertQueries(ent.Columns, newId))

		Return Result
	
	End Function
	
	''' <summary>
	''' Yields one insert per column, each returning its own Id and Modified. The stored order comes
	''' from col.Order, not from the position in the sequence. An empty sequence yields an empty
	''' list.
	''' </summary>
	Public Function GetColumnInsertQueries(ByVal columns As IEnumerable(Of ExportCsvEntityTableColumn), ByVal tableId As Integer) As List(Of SqlCommand)
		Dim Result As New List(Of SqlCommand)

		Dim i As Integer = 0
		For Each col As ExportCsvEntityTableColumn In columns
			Dim UploadQuery As New SqlCommand
			UploadQuery.CommandText = "INSERT INTO tbl_export_csv_entity_table_columns (TableId,FieldId,CustomHeaderText,[Order],modified) VALUES (@TableId,@FieldId,@CustomHeaderText,@Order,GETDATE());SELECT Id,Modified FROM tbl_export_csv_entity_table_columns WHERE Id=SCOPE_IDENTITY()"
			UploadQuery.Parameters.Add("@TableId", SqlDbType.Int).Value = tableId
			UploadQuery.Parameters.Add("@FieldId", SqlDbType.Int).Value = col.Field.Id
			UploadQuery.Parameters.Add("@CustomHeaderText", SqlDbType.NVarChar).Value = col.CustomHeaderText.GetValueOrDbNull(255)
			UploadQuery.Parameters.Add("@Order", SqlDbType.Int).Value = col.Order
			Result.Add(UploadQuery)

			i += 1
		Next
		
		Return Result
	
	End Function
	
End Class
End Namespace
