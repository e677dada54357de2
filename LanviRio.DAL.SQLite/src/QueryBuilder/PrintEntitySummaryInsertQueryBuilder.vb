Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntitySummary

Namespace QueryBuilder
Public Class PrintEntitySummaryInsertQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Inserting a summary takes two stages, because its rows must carry the new summary id. The
    ''' main command inserts the summary and selects back Id and Modified by last_insert_rowid(). A
    ''' function registered in SubCommandsRequiresIdReturnsId then turns that id into the row
    ''' inserts.
    ''' </summary>
    Public Function GetInsertQuery(ent As LanviRio.Domain.PrintEntitySummary.PrintEntitySummary) As MultipleSQLiteCommand

        Dim multipleCmd As New MultipleSQLiteCommand
        Dim cmd As New SQLiteCommand

        ' No Id column is listed, so SQLite assigns the row id that last_insert_rowid() then
        ' returns.
        cmd.CommandText = "INSERT INTO tbl_print_entity_summary" _
                              & " (Name,Description,EntityTitleFieldId,Landscape,AllowImageUpscaling,KeyColumnWidthAuto,KeyColumnWidthPercentage,PrintJobPerEntity,CustomMargins,CustomMarginsTop,CustomMarginsLeft,CustomMarginsRight,CustomMarginsBottom,IsPrinterConfigured,PrinterName,PaperName,Modified) VALUES" _
                              & " (@Name,@Description,@EntityTitleFieldId,@Landscape,@AllowImageUpscaling,@KeyColumnWidthAuto,@KeyColumnWidthPercentage,@PrintJobPerEntity,@CustomMargins,@CustomMarginsTop,@CustomMarginsLeft,@CustomMarginsRight,@CustomMarginsBottom,@IsPrinterConfigured,@PrinterName,@PaperName,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));" _
                              & "SELECT Id,Modified FROM tbl_print_entity_summary WHERE Id=last_insert_rowid()"

        cmd.Parameters.Add("@Name", Data.DbType.String).Value = ent.Name.Limit(255)
        cmd.Parameters.Add("@Description", Data.DbType.String).Value = ent.Description.Limit(255)
        ' Only the title field's Id is stored, so EntityTitleField must not be Nothing.
        cmd.Parameters.Add("@EntityTitleFieldId", Data.DbType.Int32).Value = ent.EntityTitleField.Id
        cmd.Parameters.Add("@Landscape", Data.DbType.Boolean).Value = ent.Landscape
        cmd.Parameters.Add("@AllowImageUpscaling", Data.DbType.Boolean).Value = ent.AllowImageUpscaling
        cmd.Parameters.Add("@KeyColumnWidthAuto", Data.DbType.Boolean).Value = ent.KeyColumnWidthAuto
        cmd.Parameters.Add("@KeyColumnWidthPercentage", Data.DbType.Int32).Value = ent.KeyColumnWidthPercentage
        cmd.Parameters.Add("@PrintJobPerEntity", Data.DbType.Boolean).Value = ent.PrintJobPerEntity
        cmd.Parameters.Add("@CustomMargins", Data.DbType.Boolean).Value = ent.CustomMargins
        cmd.Parameters.Add("@CustomMarginsTop", Data.DbType.Int32).Value = ent.CustomMarginTop
        cmd.Parameters.Add("@CustomMarginsLeft", Data.DbType.Int32).Value = ent.CustomMarginLeft
        cmd.Parameters.Add("@CustomMarginsRight", Data.DbType.Int32).Value = ent.CustomMarginRight
        cmd.Parameters.Add("@CustomMarginsBottom", Data.DbType.Int32).Value = ent.CustomMarginBottom
        ' A new summary always starts with no printer configured and with no printer or paper
        ' name.
        cmd.Parameters.Add("@IsPrinterConfigured", Data.DbType.Boolean).Value = False
        cmd.Parameters.Add("@PrinterName", Data.DbType.String).Value = Nothing
        cmd.Parameters.Add("@PaperName", Data.DbType.String).Value = Nothing
        multipleCmd.MainCommand = cmd
        multipleCmd.MainEntity = ent

        ' The lambda captures ent, so ent.Rows is read when the lambda is invoked, not now. Given
        ' a new id of 12, it returns one INSERT per row, each binding @SummaryId=12.
        multipleCmd.SubCommandsRequiresIdReturnsId.Add(Function(newId) GetRowInsertQueries(ent.Rows, newId))

        Return multipleCmd
    End Function

    ''' <summary>
    ''' Each row gets its own command, whose trailing SELECT fetches the inserted row's Id and
    ''' Modified through last_insert_rowid(). An empty sequence gives an empty list, and the summary
    ''' is saved with no rows.
    ''' </summary>
    Public Function GetRowInsertQueries(rows As IEnumerable(Of PrintEntitySummaryRow), summaryId As Integer) As List(Of SQLiteCommand)

        Dim list As New List(Of SQLiteCommand)
        Dim i As Integer

        For Each col In rows

            Dim tblcmd2 As New SQLiteCommand
            tblcmd2.CommandText = "INSERT INTO tbl_print_entity_summary_rows (SummaryId,FieldId,CustomHeaderText,RowHeight,[Order],modified)" _
                                    & " VALUES (@SummaryId,@FieldId,@CustomHeaderText,@RowHeight,@Order,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));" _
                                    & "SELECT Id,Modified FROM tbl_print_entity_summary_rows WHERE Id=last_insert_rowid()"

            tblcmd2.Parameters.Add("@SummaryId", Data.DbType.Int32).Value = summaryId
            ' Field must not be Nothing, since only its Id is bound.
            tblcmd2.Parameters.Add("@FieldId", Data.DbType.Int32).Value = col.Field.Id
            tblcmd2.Parameters.Add("@CustomHeaderText", Data.DbType.String).Value = col.CustomHeaderText.Limit(255)
            tblcmd2.Parameters.Add("@RowHeight", Data.DbType.Int32).Value = col.RowHeight
            tblcmd2.Parameters.Add("@Order", Data.DbType.Int32).Value = col.Order

            list.Add(tblcmd2)

            i += 1
        Next

        Return list
    End Function

End Class
End Namespace
