Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntitySummary

Namespace QueryBuilder
Public Class PrintEntitySummaryUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Saves a summary by pairing an UPDATE of the summary row with a full replacement of its rows.
    ''' SubCommands holds one DELETE for every existing row, and SubCommandsReturnsId holds one
    ''' INSERT per entry in ent.Rows. Rows are never matched up, so their ids change on every save.
    ''' </summary>
    Public Function GetUpdateQuery(ent As LanviRio.Domain.PrintEntitySummary.PrintEntitySummary) As MultipleSQLiteCommand
        Dim multipleCmd As New MultipleSQLiteCommand
        Dim cmd As New SQLiteCommand

        ' Modified is stamped with SQLite's 'NOW', which is UTC, and the select builder reads it
        ' back in local time. The trailing SELECT returns Id and the new Modified as the command's
        ' result row.
        cmd.CommandText = "UPDATE tbl_print_entity_summary SET " _
                            & "Name=@Name,Description=@Description,EntityTitleFieldId=@EntityTitleFieldId,Landscape=@Landscape,AllowImageUpscaling=@AllowImageUpscaling," _
                            & "KeyColumnWidthAuto=@KeyColumnWidthAuto,KeyColumnWidthPercentage=@KeyColumnWidthPercentage,PrintJobPerEntity=@PrintJobPerEntity," _
                            & "CustomMargins=@CustomMargins,CustomMarginsTop=@CustomMarginsTop,CustomMarginsLeft=@CustomMarginsLeft,CustomMarginsRight=@CustomMarginsRight,CustomMarginsBottom=@CustomMarginsBottom," _
                            & "IsPrinterConfigured=@IsPrinterConfigured,PrinterName=@PrinterName,PaperName=@PaperName," _
                            & "Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') WHERE Id=@Id;" _
                            & "SELECT Id,Modified FROM tbl_print_entity_summary WHERE Id=@Id"

        ' @Id is used twice, in the UPDATE filter and in the trailing SELECT. An Id with no row
        ' updates nothing, and the SELECT returns no row.
        cmd.Parameters.Add("@Id", Data.DbType.Int32).Value = ent.Id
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
        ' The printer settings are written as False and Nothing on every save, whatever the
        ' summary held before.
        cmd.Parameters.Add("@IsPrinterConfigured", Data.DbType.Boolean).Value = False
        cmd.Parameters.Add("@PrinterName", Data.DbType.String).Value = Nothing
        cmd.Parameters.Add("@PaperName", Data.DbType.String).Value = Nothing
        multipleCmd.MainCommand = cmd
        multipleCmd.MainEntity = ent

        ' The delete of old rows and the insert of new ones are built from the same ent.Id, so the
        ' replacement stays scoped to this summary.
        multipleCmd.SubCommands = GetRowDeleteQueries(ent.Id)
        multipleCmd.SubCommandsReturnsId = GetRowInsertQueries(ent.Rows, ent.Id)


        Return multipleCmd
    End Function


    ''' <summary>
    ''' One statement clears every row of the summary; it is wrapped in a list to fit the
    ''' SubCommands type.
    ''' </summary>
    Private Function GetRowDeleteQueries(summaryId As Integer) As List(Of SQLiteCommand)
        Dim list As New List(Of SQLiteCommand)
        Dim remtblcmd As New SQLiteCommand
        remtblcmd.CommandText = "DELETE FROM tbl_print_entity_summary_rows WHERE SummaryId=@id;"
        remtblcmd.Parameters.Add("@id", Data.DbType.Int32).Value = summaryId
        list.Add(remtblcmd)
        Return list
    End Function

    ''' <summary>
    ''' Builds one command per row, each inserting the row and then selecting its Id and Modified by
    ''' last_insert_rowid(), which refers to the insert just before it in the same command. An empty
    ''' sequence gives an empty list, leaving the summary with no rows after the delete.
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
