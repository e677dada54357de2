Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class PrintEntityReportInsertQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Builds the report insert, which stamps Modified with the current UTC time to the millisecond
    ''' and reads back the new row's Id and Modified through last_insert_rowid(). Column rows cannot
    ''' be built yet because they need the new report's Id. A deferred function is therefore
    ''' registered to build them once that Id is known.
    ''' </summary>
    Public Function GetInsertQuery(ent As Domain.PrintEntityReport.PrintEntityReport) As MultipleSQLiteCommand
        Dim retval As New MultipleSQLiteCommand
        Dim cmd As New SQLiteCommand
        cmd.CommandText = "INSERT INTO tbl_print_entity_report " _
                        + "(Name,Description,Title,Landscape,ColumnsSizeToFit,AllowImageUpscaling,RowHeight,SortOrder,SortField,CustomMargins,CustomMarginsTop,CustomMarginsLeft,CustomMarginsRight,CustomMarginsBottom,IsPrinterConfigured,PrinterName,PaperName,DynamicColumns,Modified) " _
                        + "VALUES (@Name,@Description,@Title,@Landscape,@ColumnsSizeToFit,@AllowImageUpscaling,@RowHeight,@SortOrder,@SortField,@CustomMargins,@CustomMarginsTop,@CustomMarginsLeft,@CustomMarginsRight,@CustomMarginsBottom,@IsPrinterConfigured,@PrinterName,@PaperName,@DynamicColumns,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));" _
                        + "SELECT Id,Modified FROM tbl_print_entity_report WHERE Id=last_insert_rowid()"
        cmd.Parameters.Add("@Name", DbType.String).Value = ent.Name.Limit(255)
        cmd.Parameters.Add("@Description", DbType.String).Value = ent.Description.Limit(255)
        cmd.Parameters.Add("@Title", DbType.String).Value = ent.Title.Limit(255)
        cmd.Parameters.Add("@Landscape", DbType.Boolean).Value = ent.Landscape
        cmd.Parameters.Add("@ColumnsSizeToFit", DbType.Boolean).Value = ent.ColumnsSizeToFit
        cmd.Parameters.Add("@AllowImageUpscaling", DbType.Boolean).Value = ent.AllowImageUpscaling
        cmd.Parameters.Add("@RowHeight", DbType.Int32).Value = ent.RowHeight
        cmd.Parameters.Add("@SortOrder", DbType.Int32).Value = ent.SortOrder
        cmd.Parameters.Add("@SortField", DbType.Int32).Value = ent.SortField.Id
        cmd.Parameters.Add("@CustomMargins", DbType.Boolean).Value = ent.CustomMargins
        cmd.Parameters.Add("@CustomMarginsTop", DbType.Int32).Value = ent.CustomMarginTop
        cmd.Parameters.Add("@CustomMarginsLeft", DbType.Int32).Value = ent.CustomMarginLeft
        cmd.Parameters.Add("@CustomMarginsRight", DbType.Int32).Value = ent.CustomMarginRight
        cmd.Parameters.Add("@CustomMarginsBottom", DbType.Int32).Value = ent.CustomMarginBottom
        ' Printer settings from the entity are not stored. A new report row always starts with
        ' IsPrinterConfigured false, and Nothing is bound for printer and paper name.
        cmd.Parameters.Add("@IsPrinterConfigured", DbType.Boolean).Value = False 'reset to false
        cmd.Parameters.Add("@PrinterName", DbType.String).Value = Nothing 'reset printer using default one
        cmd.Parameters.Add("@PaperName", DbType.String).Value = Nothing 'reset paper using default from printer
        cmd.Parameters.Add("@DynamicColumns", DbType.Boolean).Value = ent.DynamicColumns

        retval.MainCommand = cmd
        retval.MainEntity = ent
        ' The lambda reads ent.Columns when it is invoked, not when it is registered. Column
        ' changes made before the sub-commands are built are therefore included.
        retval.SubCommandsRequiresIdReturnsId.Add(Function(newId) GetColumnInsertQueries(ent.Columns, newId))

        Return retval
    End Function

    ''' <summary>
    ''' Returns one command per column. Each one inserts the row with the given report id, then
    ''' selects that row's Id and Modified. An empty column sequence gives an empty list. Each
    ''' column keeps its own Order value rather than its position in the sequence.
    ''' </summary>
    Public Function GetColumnInsertQueries(columns As IEnumerable(Of Domain.PrintEntityReport.PrintEntityReportColumn), reportId As Integer) As List(Of SQLiteCommand)
        Dim retval As New List(Of SQLiteCommand)
        Dim idx As Integer = 0
        For Each col In columns
            Dim cmd As New SQLiteCommand
            ' Order is bracketed because ORDER is an SQL keyword and would not parse as a bare
            ' column name.
            cmd.CommandText = "INSERT INTO tbl_print_entity_report_columns (ReportId,FieldId,CustomHeaderText,Width,[Order],modified) " _
                            + "VALUES (@ReportId,@FieldId,@CustomHeaderText,@Width,@Order,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));" _
                            + "SELECT Id,Modified FROM tbl_print_entity_report_columns WHERE Id=last_insert_rowid()"
            cmd.Parameters.Add("@ReportId", DbType.Int32).Value = reportId
            ' Only the field's Id is stored, and reading col.Field.Id throws if Field is Nothing.
            cmd.Parameters.Add("@FieldId", DbType.Int32).Value = col.Field.Id
            cmd.Parameters.Add("@CustomHeaderText", DbType.String).Value = col.CustomHeaderText.Limit(255)
            cmd.Parameters.Add("@Width", DbType.Int32).Value = col.Width
            cmd.Parameters.Add("@Order", DbType.Int32).Value = col.Order

            retval.Add(cmd)

            idx += 1
        Next

        Return retval
    End Function
End Class
End Namespace
