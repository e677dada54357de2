Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
    ''' <summary>
    ''' Builds the commands that save a new CSV export table and its column rows. The column inserts
    ''' are handed over as a function of the new table Id, because that Id exists only after the
    ''' main INSERT has run.
    ''' </summary>
    Public Class ExportCsvEntityTableInsertQueryBuilder : Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' The main command inserts the table row, and its trailing SELECT reports the new row's Id
        ''' and Modified. The column commands are registered in SubCommandsRequiresIdReturnsId for a
        ''' caller to build once that Id is known.
        ''' </summary>
        Public Function GetInsertQuery(ent As ExportCsvEntityTable) As MultipleSQLiteCommand
            Dim ct As MultipleSQLiteCommand = New MultipleSQLiteCommand()

            Dim cmd As SQLiteCommand = New SQLiteCommand()
            ' last_insert_rowid() is per connection, so the SELECT must run on the same connection
            ' straight after the INSERT. Modified is stamped from SQLite 'NOW' (UTC) with %f
            ' adding milliseconds, giving for example 2000-01-31 08:05:09.123.
            cmd.CommandText = "INSERT INTO tbl_export_csv_entity_table " & "(Name,Description,AddHeaders,Delimiter,EnclosingChar,SortOrder,SortField,DynamicColumns,Modified) " & "VALUES (@Name,@Description,@AddHeaders,@Delimiter,@EnclosingChar,@SortOrder,@SortField,@DynamicColumns,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));" & "SELECT Id,Modified FROM tbl_export_csv_entity_table WHERE Id=last_insert_rowid()"

            ' Text values go through Limit(255) before binding; the flags, delimiter, enclosing
            ' character and numbers are bound unchanged.
            cmd.Parameters.Add("@Name", System.Data.DbType.String).Value = ent.Name.Limit(255)
            cmd.Parameters.Add("@Description", System.Data.DbType.String).Value = ent.Description.Limit(255)
            cmd.Parameters.Add("@AddHeaders", System.Data.DbType.Boolean).Value = ent.AddHeader
            cmd.Parameters.Add("@Delimiter", System.Data.DbType.String).Value = ent.Delimiter
            cmd.Parameters.Add("@EnclosingChar", System.Data.DbType.String).Value = ent.EnclosingChar
            cmd.Parameters.Add("@SortOrder", System.Data.DbType.Int32).Value = ent.SortOrder
            ' Only the sort field's Id is stored, and a SortField of Nothing throws here before
            ' any command exists.
            cmd.Parameters.Add("@SortField", System.Data.DbType.Int32).Value = ent.SortField.Id
            cmd.Parameters.Add("@DynamicColumns", System.Data.DbType.Boolean).Value = ent.DynamicColumns

            ct.MainCommand = cmd
            ct.MainEntity = ent

            ' The lambda captures ent, so ent.Columns is read when the function is invoked, not
            ' now. Columns added to the entity before that call are still inserted.
            ct.SubCommandsRequiresIdReturnsId.Add(Function(newId As Integer) As IEnumerable(Of SQLiteCommand)
                                                      Return GetColumnInsertQueries(ent.Columns, newId)
                                                  End Function)

            Return ct
        End Function

        ''' <summary>
        ''' Makes one INSERT per column in enumeration order, each with its own SELECT of the new Id
        ''' and Modified. An empty sequence yields an empty list, and the stored order comes from
        ''' column.Order, not from the position in the sequence.
        ''' </summary>
        Public Function GetColumnInsertQueries(columns As IEnumerable(Of ExportCsvEntityTableColumn), tableId As Integer) As List(Of SQLiteCommand)
            Dim columnCmdList As List(Of SQLiteCommand) = New List(Of SQLiteCommand)
            Dim index As Integer = 0
            For Each column In columns

                Dim columnCommand = New SQLiteCommand()
                ' Order is bracketed because ORDER is an SQL keyword.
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
