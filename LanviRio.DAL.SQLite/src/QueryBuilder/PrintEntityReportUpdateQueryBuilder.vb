Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityReport

Namespace QueryBuilder
Public Class PrintEntityReportUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Saves a report by pairing an UPDATE of the report row with a full replacement of its
    ''' columns. SubCommands holds one DELETE for every existing column, and SubCommandsReturnsId
    ''' holds one INSERT per column in ent.Columns. Columns are never matched up, so their ids
    ''' change on every save.
    ''' </summary>
    Public Function GetUpdateQuery(ent As LanviRio.Domain.PrintEntityReport.PrintEntityReport) As MultipleSQLiteCommand
        Dim multipleCmd As New MultipleSQLiteCommand
        Dim cmd As New SQLiteCommand

        ' Modified is stamped with SQLite's 'NOW', which is UTC, and the select builder reads it
        ' back in local time. The trailing SELECT returns Id and the new Modified as the command's
        ' result row.
        cmd.CommandText = "UPDATE tbl_print_entity_report SET " _
                            & "Name=@Name,Description=@Description,Title=@Title,Landscape=@Landscape,ColumnsSizeToFit=@ColumnsSizeToFit," _
                            & "AllowImageUpscaling=@AllowImageUpscaling,RowHeight=@RowHeight,SortOrder=@SortOrder,SortField=@SortField," _
                            & "CustomMargins=@CustomMargins,CustomMarginsTop=@CustomMarginsTop,CustomMarginsLeft=@CustomMarginsLeft,CustomMarginsRight=@CustomMarginsRight,CustomMarginsBottom=@CustomMarginsBottom," _
                            & "IsPrinterConfigured=@IsPrinterConfigured,PrinterName=@PrinterName,PaperName=@PaperName,DynamicColumns=@DynamicColumns," _
                            & "Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') WHERE Id=@Id;" _
                            & "SELECT Id,Modified FROM tbl_print_entity_report WHERE Id=@Id"

        ' @Id is used twice, in the UPDATE filter and in the trailing SELECT. An Id with no row
        ' updates nothing, and the SELECT returns no row.
        cmd.Parameters.Add("@Id", Data.DbType.Int32).Value = ent.Id
        cmd.Parameters.Add("@Name", Data.DbType.String).Value = ent.Name.Limit(255)
        cmd.Parameters.Add("@Description", Data.DbType.String).Value = ent.Description.Limit(255)
        cmd.Parameters.Add("@Title", Data.DbType.String).Value = ent.Title.Limit(255)
        cmd.Parameters.Add("@Landscape", Data.DbType.Boolean).Value = ent.Landscape
        cmd.Parameters.Add("@ColumnsSizeToFit", Data.DbType.Boolean).Value = ent.ColumnsSizeToFit
        cmd.Parameters.Add("@AllowImageUpscaling", Data.DbType.Boolean).Value = ent.AllowImageUpscaling
        cmd.Parameters.Add("@RowHeight", Data.DbType.Int32).Value = ent.RowHeight
        cmd.Parameters.Add("@SortOrder", Data.DbType.Int32).Value = ent.SortOrder
        ' Only the sort field's Id is stored, so SortField must not be Nothing.
        cmd.Parameters.Add("@SortField", Data.DbType.Int32).Value = ent.SortField.Id
        cmd.Parameters.Add("@CustomMargins", Data.DbType.Boolean).Value = ent.CustomMargins
        cmd.Parameters.Add("@CustomMarginsTop", Data.DbType.Int32).Value = ent.CustomMarginTop
        cmd.Parameters.Add("@CustomMarginsLeft", Data.DbType.Int32).Value = ent.CustomMarginLeft
        cmd.Parameters.Add("@CustomMarginsRight", Data.DbType.Int32).Value = ent.CustomMarginRight
        cmd.Parameters.Add("@CustomMarginsBottom", Data.DbType.Int32).Value = ent.CustomMarginBottom
        ' The printer settings are written as False and Nothing on every save, whatever the report
        ' held before.
        cmd.Parameters.Add("@IsPrinterConfigured", Data.DbType.Boolean).Value = False
        cmd.Parameters.Add("@PrinterName", Data.DbType.String).Value = Nothing
        cmd.Parameters.Add("@PaperName", Data.DbType.String).Value = Nothing
        cmd.Parameters.Add("@DynamicColumns", Data.DbType.Boolean).Value = ent.DynamicColumns
        multipleCmd.MainCommand = cmd
        multipleCmd.MainEntity = ent

        ' The delete of old columns and the insert of new ones are built from the same ent.Id, so
        ' the replacement stays scoped to this report.
        multipleCmd.SubCommands = GetColumnDeleteQueries(ent.Id)
        multipleCmd.SubCommandsReturnsId = GetColumnInsertQueries(ent.Columns, ent.Id)


        Return multipleCmd
    End Function


    ''' <summary>
    ''' One statement clears every column of the report; it is wrapped in a list to fit the
    ''' SubCommands type.
    ''' </summary>
    Private Function GetColumnDeleteQueries(reportId As Integer) As List(Of SQLiteCommand)
        Dim list As New List(Of SQLiteCommand)
        Dim remtblcmd As New SQLiteCommand
        remtblcmd.CommandText = "DELETE FROM tbl_print_entity_report_columns WHERE ReportId=@id;"
        remtblcmd.Parameters.Add("@id", Data.DbType.Int32).Value = reportId
        list.Add(remtblcmd)
        Return list
    End Function

    ''' <summary>
    ''' Builds one command per column, each inserting the row and then selecting its Id and Modified
    ''' by last_insert_rowid(), which refers to the insert just before it in the same command. An
    ''' empty sequence gives an empty list, so the report is left with no columns after the delete.
    ''' </summary>
    Public Function GetColumnInsertQueries(columns As IEnumerable(Of PrintEntityReportColumn), reportId As Integer) As List(Of SQLiteCommand)

        Dim list As New List(Of SQLiteCommand)
        Dim i As Integer

        For Each col In columns

            Dim tblcmd2 As New SQLiteCommand
            tblcmd2.CommandText = "INSERT INTO tbl_print_entity_report_columns (ReportId,FieldId,CustomHeaderText,Width,[Order],modified)" _
                                    & " VALUES (@ReportId,@FieldId,@CustomHeaderText,@Width,@Order,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));" _
                                    & "SELECT Id,Modified FROM tbl_print_entity_report_columns WHERE Id=last_insert_rowid()"

            tblcmd2.Parameters.Add("@ReportId", Data.DbType.Int32).Value = reportId
            ' Field must not be Nothing, since only its Id is bound.
            tblcmd2.Parameters.Add("@FieldId", Data.DbType.Int32).Value = col.Field.Id
            tblcmd2.Parameters.Add("@CustomHeaderText", Data.DbType.String).Value = col.CustomHeaderText.Limit(255)
            tblcmd2.Parameters.Add("@Width", Data.DbType.Int32).Value = col.Width
            tblcmd2.Parameters.Add("@Order", Data.DbType.Int32).Value = col.Order

            list.Add(tblcmd2)

            i += 1
        Next

        Return list
    End Function

End Class
End Namespace
