Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
    ''' <summary>
    ''' Builds the commands that save changes to an existing CSV export table. The table's columns
    ''' are replaced rather than edited row by row.
    ''' </summary>
    Public Class ExportCsvEntityTableUpdateQueryBuilder : Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' The UPDATE rewrites every table field and refreshes Modified, and its trailing SELECT
        ''' returns Id and the new Modified. The existing column rows are then deleted and
        ''' ent.Columns re-inserted, so the column Ids change on every save.
        ''' </summary>
        Public Function GetUpdateQuery(ent As ExportCsvEntityTable) As MultipleSQLiteCommand
            Dim ct As MultipleSQLiteCommand = New MultipleSQLiteCommand()

            Dim cmd As SQLiteCommand = New SQLiteCommand()
            ' If no row has this Id, the UPDATE changes nothing and the SELECT returns no row.
            cmd.CommandText = "UPDATE tbl_export_csv_entity_table SET " & "Name=@Name,Description=@Description,AddHeaders=@AddHeaders,Delimiter=@Delimiter,EnclosingChar=@EnclosingChar,SortOrder=@SortOrder,SortField=@SortField,DynamicColumns=@DynamicColumns,Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') " & "WHERE Id=@Id;" & "SELECT Id,Modified FROM tbl_export_csv_entity_table WHERE Id=@Id"

            cmd.Parameters.Add("@Id", System.Data.DbType.Int32).Value = ent.Id
            cmd.Parameters.Add("@Name", System.Data.DbType.String).Value = ent.Name.Limit(255)
            cmd.Parameters.Add("@Description", System.Data.DbType.String).Value = ent.Description.Limit(255)
            cmd.Parameters.Add("@AddHeaders", System.Data.DbType.Boolean).Value = ent.AddHeader
            cmd.Parameters.Add("@Delimiter", System.Data.DbType.String).Value = ent.Delimiter
            cmd.Parameters.Add("@EnclosingChar", System.Data.DbType.String).Value = ent.EnclosingChar
            cmd.Parameters.Add("@SortOrder", System.Data.DbType.Int32).Value = ent.SortOrder
            ' A SortField of Nothing throws here, as in the insert builder.
            cmd.Parameters.Add("@SortField", System.Data.DbType.Int32).Value = ent.SortField.Id
            cmd.Parameters.Add("@DynamicColumns", System.Data.DbType.Boolean).Value = ent.DynamicColumns

            ct.MainCommand = cmd
            ct.MainEntity = ent

            ' The delete has to run before the inserts below. Run the other way round, it would
            ' remove the freshly inserted columns as well.
            ct.SubCommands = GetColumnDeleteQueries(ent.Id)
            ' Unlike the insert builder, the columns are read now, because ent.Id is already
            ' known. Later changes to ent.Columns are not included.
            ct.SubCommandsReturnsId = GetColumnInsertQueries(ent.Columns, ent.Id)

            Return ct
        End Function

        ''' <summary>
        ''' Returns a single DELETE that clears every column row of the table, wrapped in a list to
        ''' fit SubCommands.
        ''' </summary>
        Private Function GetColumnDeleteQueries(tableId As Integer) As List(Of SQLiteCommand)
            Dim cmdList As List(Of SQLiteCommand) = New List(Of SQLiteCommand)
            Dim cmd = New SQLiteCommand()
            cmd.CommandText = "DELETE FROM tbl_export_csv_entity_table_columns " & "WHERE TableId=@id;"
            cmd.Parameters.Add("@id", System.Data.DbType.Int32).Value = tableId
            cmdList.Add(cmd)
            Return cmdList
        End Function

        ''' <summary>
        ''' Makes one INSERT per column, tied to tableId, each returning its new Id and Modified. No
        ''' columns gives an empty list, so the table ends up with no columns after the delete.
        ''' </summary>
        Public Function GetColumnInsertQueries(columns As IEnumerable(Of ExportCsvEntityTableColumn), tableId As Integer) As List(Of SQLiteCommand)
            Dim columnCmdList As List(Of SQLiteCommand) = New List(Of SQLiteCommand)
            Dim index As Integer = 0
            For Each column In columns

                Dim columnCommand = New SQLiteCommand()
                columnCommand.CommandText = "INSERT INTO tbl_export_csv_entity_table_columns " & "(TableId,FieldId,CustomHeaderText,[Order],modified) " & "VALUES (@TableId,@FieldId,@CustomHeaderText,@Order,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));" & "SELECT Id,Modified FROM tbl_export_csv_entity_table_columns WHERE Id=last_insert_rowid()"

                columnCommand.Parameters.Add("@TableId", System.Data.DbType.Int32).Value = tableId
                columnCommand.Parameters.Add("@FieldId", System.Data.DbType.Int32).Value = column.Field.Id
                columnCommand.Parameters.Add("@CustomHeaderText", System.Data.DbType.String).Value = column.CustomHeaderText.Limit(255)
                columnCommand.Parameters.Add("@Order", System.Data.DbType.Int32).Value = column.Order
                columnCmdList.Add(columnCommand)
                index += 1
            Next
            Return columnCmdList
        End Function

    End Class
End Namespace
