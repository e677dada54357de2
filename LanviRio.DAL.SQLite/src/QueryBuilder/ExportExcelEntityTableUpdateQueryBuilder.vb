Imports System.Data.SQLite
Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
''' <summary>
''' Rewrites an Excel table record. The row itself is updated in place, while its columns are
''' replaced wholesale rather than compared with what is stored.
''' </summary>
Public Class ExportExcelEntityTableUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' SubCommands holds the delete of every stored column row, and SubCommandsReturnsId holds the
    ''' fresh inserts. Because ent.Id is already known, no deferred lambda is needed as in the
    ''' insert builder. The delete must run before the inserts, or the old column rows would remain
    ''' beside the new ones.
    ''' </summary>
    Public Function GetUpdateQuery(ByVal ent As Domain.ExportExcel.ExportExcelEntityTable) As MultipleSQLiteCommand
        Dim r As New MultipleSQLiteCommand

        Dim updateCommand As New SQLiteCommand
        ' The trailing SELECT returns the row's Id and new UTC Modified, or nothing when no row
        ' has @Id.
        updateCommand.CommandText = "UPDATE tbl_export_excel_entity_table SET Name=@Name,Description=@Description,AddFilters=@AddFilters,AddHeaders=@AddHeaders,ImageSizeToFit=@ImageSizeToFit,RowHeight=@RowHeight,SortOrder=@SortOrder,SortField=@SortField,DynamicColumns=@DynamicColumns,Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') WHERE Id=@Id;SELECT Id,Modified FROM tbl_export_excel_entity_table WHERE Id=@Id"
        updateCommand.Parameters.Add("@Id", Data.DbType.Int32).Value = ent.Id
        updateCommand.Parameters.Add("@Name", Data.DbType.String).Value = ent.Name.Limit(255)
        updateCommand.Parameters.Add("@Description", Data.DbType.String).Value = ent.Description.Limit(255)
        updateCommand.Parameters.Add("@AddFilters", Data.DbType.Boolean).Value = ent.AddFilters
        updateCommand.Parameters.Add("@AddHeaders", Data.DbType.Boolean).Value = ent.AddHeader
        updateCommand.Parameters.Add("@ImageSizeToFit", Data.DbType.Boolean).Value = ent.ImageSizeToFitCell
        updateCommand.Parameters.Add("@RowHeight", Data.DbType.Int32).Value = ent.RowHeight
        updateCommand.Parameters.Add("@SortOrder", Data.DbType.Int32).Value = ent.SortOrder
        ' SortField must not be Nothing, or building the command throws.
        updateCommand.Parameters.Add("@SortField", Data.DbType.Int32).Value = ent.SortField.Id
        updateCommand.Parameters.Add("@DynamicColumns", Data.DbType.Boolean).Value = ent.DynamicColumns

        r.MainCommand = updateCommand
        r.MainEntity = ent
        r.SubCommands = GetColumnDeleteQueries(ent.Id)

        ' ent.Columns is enumerated here, while the command is being built, so later changes to
        ' the collection are not written.
        r.SubCommandsReturnsId = GetColumnInsertQueries(ent.Columns, ent.Id)

        Return r
    End Function

    ''' <summary>
    ''' Removes every column row of the table in one statement. A table with no columns simply
    ''' affects zero rows.
    ''' </summary>
    Private Function GetColumnDeleteQueries(tableId As Integer) As List(Of SQLiteCommand)
        'return list because of compatibility with other ent update builders even though its only containing one delete command
        Dim rList As New List(Of SQLiteCommand)
        Dim deleteCommand As New SQLiteCommand

        deleteCommand.CommandText = "DELETE FROM tbl_export_excel_entity_table_columns WHERE TableId=@id;"
        deleteCommand.Parameters.Add("@id", Data.DbType.Int32).Value = tableId
        rList.Add(deleteCommand)

        Return rList
    End Function


    ''' <summary>
    ''' Matches the insert builder's GetColumnInsertQueries: one insert per column in enumeration
    ''' order, each reading back its Id and Modified. If Columns is empty, the table has no columns
    ''' once the delete has run.
    ''' </summary>
    Public Function GetColumnInsertQueries(columns As IEnumerable(Of Domain.ExportExcel.ExportExcelEntityTableColumn), tableId As Integer) As List(Of SQLiteCommand)
        Dim rList As New List(Of SQLiteCommand)
        Dim order As Integer = 0
        For Each col As Domain.ExportExcel.ExportExcelEntityTableColumn In columns
            Dim altInsertCommand As New SQLiteCommand
            altInsertCommand.CommandText = "INSERT INTO tbl_export_excel_entity_table_columns (TableId,FieldId,CustomHeaderText,AutoWidth,Width,[Order],modified) VALUES (@TableId,@FieldId,@CustomHeaderText,@AutoWidth,@Width,@Order,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));SELECT Id,Modified FROM tbl_export_excel_entity_table_columns WHERE Id=last_insert_rowid()"
            altInsertCommand.Parameters.Add("@TableId", Data.DbType.Int32).Value = tableId
            altInsertCommand.Parameters.Add("@FieldId", Data.DbType.Int32).Value = col.Field.Id
            altInsertCommand.Parameters.Add("@CustomHeaderText", Data.DbType.String).Value = col.CustomHeaderText.Limit(255)
            altInsertCommand.Parameters.Add("@AutoWidth", Data.DbType.Boolean).Value = col.AutoWidth
            altInsertCommand.Parameters.Add("@Width", Data.DbType.Int32).Value = col.Width
            altInsertCommand.Parameters.Add("@Order", Data.DbType.Int32).Value = col.Order
            rList.Add(altInsertCommand)
            order += 1
        Next

        Return rList
    End Function


End Class
End Namespace
