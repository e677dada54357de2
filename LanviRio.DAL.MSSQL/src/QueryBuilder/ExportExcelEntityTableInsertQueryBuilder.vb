Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportExcel

Namespace QueryBuilder

''' <summary>
''' Builds the INSERT for a new Excel table layout and defers the inserts of its columns until the
''' table's new Id exists.
''' </summary>
Public Class ExportExcelEntityTableInsertQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' The main INSERT writes the layout row. The column commands are supplied as a function of the
    ''' new Id rather than as a ready list, because each column row needs that Id as its TableId.
    ''' </summary>
    Public Function GetInsertQuery(ByVal ent As ExportExcelEntityTable) As MultipleSQLCommand
        Dim multiCmd As New MultipleSQLCommand()
        Dim cmd As New SqlCommand()
        ' SCOPE_IDENTITY() returns the identity created by this INSERT, so the read-back yields
        ' the new table Id and its Modified value.
        cmd.CommandText = "INSERT INTO tbl_export_excel_entity_table (Name,Description,AddFilters,AddHeaders,ImageSizeToFit,RowHeight,SortOrder,SortField,DynamicColumns,Modified) VALUES (@Name,@Description,@AddFilters,@AddHeaders,@ImageSizeToFit,@RowHeight,@SortOrder,@SortField,@DynamicColumns,GETDATE());SELECT Id,Modified FROM tbl_export_excel_entity_table WHERE Id=SCOPE_IDENTITY()"
        cmd.Parameters.Add("@Name", Data.SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        cmd.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        cmd.Parameters.Add("@AddFilters", Data.SqlDbType.Bit).Value = ent.AddFilters
        cmd.Parameters.Add("@AddHeaders", Data.SqlDbType.Bit).Value = ent.AddHeader
        ' The entity's ImageSizeToFitCell value is written to the ImageSizeToFit column.
        cmd.Parameters.Add("@ImageSizeToFit", Data.SqlDbType.Bit).Value = ent.ImageSizeToFitCell
        cmd.Parameters.Add("@RowHeight", Data.SqlDbType.Int).Value = ent.RowHeight
        cmd.Parameters.Add("@SortOrder", Data.SqlDbType.Int).Value = ent.SortOrder
        cmd.Parameters.Add("@SortField", Data.SqlDbType.Int).Value = ent.SortField.Id
        cmd.Parameters.Add("@DynamicColumns", Data.SqlDbType.Bit).Value = ent.DynamicColumns
        multiCmd.MainCommand = cmd
        multiCmd.MainEntity = ent
        ' The lambda captures ent, so ent.Columns is read when the function is called with the new
        ' Id, not when GetInsertQuery returns. For example, if it is called with 42, every column
        ' command gets TableId 42.
        multiCmd.SubCommandsRequiresIdReturnsId.Add(Function(newId As Integer) GetColumnInsertQueries(ent.Columns, newId))
        Return multiCmd
    End Function

    ''' <summary>
    ''' Builds one INSERT per column, in enumeration order. For example, four columns give four
    ''' commands sharing tableId; an empty sequence gives an empty list.
    ''' </summary>
    Public Function GetColumnInsertQueries(ByVal columns As IEnumerable(Of ExportExcelEntityTableColumn), ByVal tableId As Integer) As List(Of SqlCommand)
        Dim result As New List(Of SqlCommand)
        Dim i As Integer = 0
        For Each col In columns
            Dim sqlCommand As New SqlCommand()
            sqlCommand.CommandText = "INSERT INTO tbl_export_excel_entity_table_columns (TableId,FieldId,CustomHeaderText,AutoWidth,Width,[Order],modified) VALUES (@TableId,@FieldId,@CustomHeaderText,@AutoWidth,@Width,@Order,GETDATE());SELECT Id,Modified FROM tbl_export_excel_entity_table_columns WHERE Id=SCOPE_IDENTITY()"
            sqlCommand.Parameters.Add("@TableId", Data.SqlDbType.Int).Value = tableId
            sqlCommand.Parameters.Add("@FieldId", Data.SqlDbType.Int).Value = col.Field.Id
            sqlCommand.Parameters.Add("@CustomHeaderText", Data.SqlDbType.NVarChar).Value = col.CustomHeaderText.GetValueOrDbNull(255)
            sqlCommand.Parameters.Add("@AutoWidth", Data.SqlDbType.Bit).Value = col.AutoWidth
            ' Width is always stored, including when AutoWidth is True.
            sqlCommand.Parameters.Add("@Width", Data.SqlDbType.Int).Value = col.Width
            sqlCommand.Parameters.Add("@Order", Data.SqlDbType.Int).Value = col.Order
            result.Add(sqlCommand)
            i += 1
        Next
        Return result
    End Function

End Class
End Namespace
