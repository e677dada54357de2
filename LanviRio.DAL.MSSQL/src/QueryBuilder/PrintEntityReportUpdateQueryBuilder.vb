Imports LanviRio.DAL.Contract
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityReport
Imports Microsoft.Data.SqlClient
Imports LanviRio.Common

Namespace QueryBuilder
''' <summary>
''' Builds the save command for an existing print report as a MultipleSQLCommand: a main UPDATE of
''' the report row, a delete of all its columns, then one insert per current column. The columns are
''' replaced wholesale rather than compared, so every child command can carry the already-known
''' report id and none depends on an id returned by an earlier step. Each statement ends with a
''' SELECT of Id and Modified so the server-set values come back to the caller.
''' </summary>
Public Class PrintEntityReportUpdateQueryBuilder
    Inherits BaseQueryBuilder

#Region "Routines"

    Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

#End Region

#Region "Methods"

    Function GetUpdateQuery(ent As PrintEntityReport) As MultipleSQLCommand

        Dim mainCmd = New MultipleSQLCommand
        Dim sqlCommand = New SqlCommand

        ' Modified is set on the server by GETDATE(), and the SELECT after the semicolon returns
        ' it with the Id in the same batch.
        sqlCommand.CommandText = "UPDATE tbl_print_entity_report SET Name=@Name,Description=@Description,Title=@Title,Landscape=@Landscape,ColumnsSizeToFit=@ColumnsSizeToFit,AllowImageUpscaling=@AllowImageUpscaling,RowHeight=@RowHeight,SortOrder=@SortOrder,SortField=@SortField,CustomMargins=@CustomMargins,CustomMarginsTop=@CustomMarginsTop,CustomMarginsLeft=@CustomMarginsLeft,CustomMarginsRight=@CustomMarginsRight,CustomMarginsBottom=@CustomMarginsBottom,IsPrinterConfigured=@IsPrinterConfigured,PrinterName=@PrinterName,PaperName=@PaperName,DynamicColumns=@DynamicColumns,Modified=GETDATE() WHERE Id=@Id;SELECT Id,Modified FROM tbl_print_entity_report WHERE Id=@Id"

        sqlCommand.Parameters.Add("@Id", SqlDbType.Int).Value = ent.Id
        sqlCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        sqlCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        sqlCommand.Parameters.Add("@Title", SqlDbType.NVarChar).Value = ent.Title.Limit(255)
        sqlCommand.Parameters.Add("@Landscape", SqlDbType.Bit).Value = ent.Landscape
        sqlCommand.Parameters.Add("@ColumnsSizeToFit", SqlDbType.Bit).Value = ent.ColumnsSizeToFit
        sqlCommand.Parameters.Add("@AllowImageUpscaling", SqlDbType.Bit).Value = ent.AllowImageUpscaling
        sqlCommand.Parameters.Add("@RowHeight", SqlDbType.Int).Value = ent.RowHeight
        sqlCommand.Parameters.Add("@SortOrder", SqlDbType.Int).Value = ent.SortOrder
        ' Only the Id of SortField is stored, so SortField must not be Nothing or this line
        ' throws.
        sqlCommand.Parameters.Add("@SortField", SqlDbType.Int).Value = ent.SortField.Id
        sqlCommand.Parameters.Add("@CustomMargins", SqlDbType.Bit).Value = ent.CustomMargins
        sqlCommand.Parameters.Add("@CustomMarginsTop", SqlDbType.Int).Value = ent.CustomMarginTop
        sqlCommand.Parameters.Add("@CustomMarginsLeft", SqlDbType.Int).Value = ent.CustomMarginLeft
        sqlCommand.Parameters.Add("@CustomMarginsRight", SqlDbType.Int).Value = ent.CustomMarginRight
        sqlCommand.Parameters.Add("@CustomMarginsBottom", SqlDbType.Int).Value = ent.CustomMarginBottom
        ' Every save resets the printer settings, whatever the entity holds: IsPrinterConfigured
        ' is written as False and PrinterName and PaperName as NULL.
        sqlCommand.Parameters.Add("@IsPrinterConfigured", SqlDbType.Bit).Value = False
        sqlCommand.Parameters.Add("@PrinterName", SqlDbType.NVarChar).Value = DBNull.Value
        sqlCommand.Parameters.Add("@PaperName", SqlDbType.NVarChar).Value = DBNull.Value
        sqlCommand.Parameters.Add("@DynamicColumns", SqlDbType.Bit).Value = ent.DynamicColumns

        mainCmd.MainCommand = sqlCommand
        mainCmd.MainEntity = ent
        ' The delete goes in SubCommands and the inserts in SubCommandsReturnsId. The delete has
        ' to run before the inserts, or it would also remove the columns just written.
        mainCmd.SubCommands = GetColumnDeleteQueries(ent.Id)
        mainCmd.SubCommandsReturnsId = GetColumnInsertQueries(ent.Columns, ent.Id)

        Return mainCmd

    End Function

    ''' <summary>
    ''' Wraps one DELETE, which clears every column of the report, in a one-item list to match the
    ''' SubCommands shape.
    ''' </summary>
    Private Function GetColumnDeleteQueries(reportId As Integer) As List(Of SqlCommand)

        Dim sqlCommands As New List(Of SqlCommand)

        Dim sqlCommand = New SqlCommand
        sqlCommand.CommandText = "DELETE FROM tbl_print_entity_report_columns WHERE ReportId=@id;"
        sqlCommand.Parameters.Add("@id", SqlDbType.Int).Value = reportId
        sqlCommands.Add(sqlCommand)

        Return sqlCommands

    End Function

    ''' <summary>
    ''' Builds one INSERT per column in enumeration order. An empty sequence gives an empty list, so
    ''' saving a report with no columns leaves it with none after the delete. Each batch reads back
    ''' its new row through SCOPE_IDENTITY.
    ''' </summary>
    Function GetColumnInsertQueries(columns As IEnumerable(Of PrintEntityReportColumn), reportId As Integer) As List(Of SqlCommand)

        Dim sqlCommands As New List(Of SqlCommand)

        Dim i = 0
        For Each column In columns

            Dim sqlCommand = New SqlCommand
            sqlCommand.CommandText = "INSERT INTO tbl_print_entity_report_columns (ReportId,FieldId,CustomHeaderText,Width,[Order],modified) VALUES (@ReportId,@FieldId,@CustomHeaderText,@Width,@Order,GETDATE());SELECT Id,Modified FROM tbl_print_entity_report_columns WHERE Id=SCOPE_IDENTITY()"

            sqlCommand.Parameters.Add("@ReportId", SqlDbType.Int).Value = reportId
            ' Each column's Field must be set, since only its Id is written.
            sqlCommand.Parameters.Add("@FieldId", SqlDbType.Int).Value = column.Field.Id
            sqlCommand.Parameters.Add("@CustomHeaderText", SqlDbType.NVarChar).Value = column.CustomHeaderText.GetValueOrDbNull(255)
            sqlCommand.Parameters.Add("@Width", SqlDbType.Int).Value = column.Width
            sqlCommand.Parameters.Add("@Order", SqlDbType.Int).Value = column.Order

            sqlCommands.Add(sqlCommand)


            i = i + 1
        Next

        Return sqlCommands

    End Function

#End Region

End Class
End Namespace
