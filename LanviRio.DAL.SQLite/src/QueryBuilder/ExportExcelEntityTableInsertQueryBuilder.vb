Imports System.Data.SQLite
Imports LanviRio.Common.Extensions
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
''' <summary>
''' Creates an Excel table record and its columns. The main insert produces the new Id, and the
''' column inserts are built from that Id afterwards.
''' </summary>
Public Class ExportExcelEntityTableInsertQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' The lambda added to SubCommandsRequiresIdReturnsId builds no column commands yet. It takes
    ''' the new table id and passes it to GetColumnInsertQueries as TableId, so column rows can only
    ''' be created once the main insert has produced an id.
    ''' </summary>
    Public Function GetInsertQuery(ByVal ent As Domain.ExportExcel.ExportExcelEntityTable) As MultipleSQLiteCommand
        Dim r As New MultipleSQLiteCommand

        Dim insertCommand As New SQLiteCommand
        ' last_insert_rowid() refers to the latest insert on the same connection. The trailing
        ' SELECT must therefore run in this batch to read back this row's Id and its UTC Modified.
        insertCommand.CommandText = "INSERT INTO tbl_export_excel_entity_table (Name,Description,AddFilters,AddHeaders,ImageSizeToFit,RowHeight,SortOrder,SortField,DynamicColumns,Modified) VALUES (@Name,@Description,@AddFilters,@AddHeaders,@ImageSizeToFit,@RowHeight,@SortOrder,@SortField,@DynamicColumns,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));SELECT Id,Modified FROM tbl_export_excel_entity_table WHERE Id=last_insert_rowid()"
        insertCommand.Parameters.Add("@Name", Data.DbType.String).Value = ent.Name.Limit(255)
        insertCommand.Parameters.Add("@Description", Data.DbType.String).Value = ent.Description.Limit(255)
        insertCommand.Parameters.Add("@AddFilters", Data.DbType.Boolean).Value = ent.AddFilters
        insertCommand.Parameters.Add("@AddHeaders", Data.DbType.Boolean).Value = ent.AddHeader
        insertCommand.Parameters.Add("@ImageSizeToFit", Data.DbType.Boolean).Value = ent.ImageSizeToFitCell
        insertCommand.Parameters.Add("@RowHeight", Data.DbType.Int32).Value = ent.RowHeight
        insertCommand.Parameters.Add("@SortOrder", Data.DbType.Int32).Value = ent.SortOrder
        ' SortField must not be Nothing, or building the command throws before anything is
        ' returned.
        insertCommand.Parameters.Add("@SortField", Data.DbType.Int32).Value = ent.SortField.Id
        insertCommand.Parameters.Add("@DynamicColumns", Data.DbType.Boolean).Value = ent.DynamicColumns

        r.MainCommand = insertCommand
        r.MainEntity = ent
        ' The lambda captures ent, so ent.Columns is read when the lambda runs, not when
        ' GetInsertQuery returns. Changes to the collection made in between are therefore
        ' included.
        r.SubCommandsRequiresIdReturnsId.Add(Function(newId) GetColumnInsertQueries(ent.Columns, newId))

        Return r
    End Function

    ''' <summary>
    ''' Builds one insert per column in enumeration order, and each insert reads back its own Id and
    ''' Modified. An empty sequence yields an empty list. [Order] comes from each column's Order
    ''' property, not from its position in the sequence.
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
