Imports LanviRio.DAL.Contract
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntitySummary
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
''' <summary>
''' Builds the save command for an existing summary printout: an UPDATE of the summary row, a delete
''' of all its rows, then one insert per current row. Rows are replaced wholesale. Because the
''' summary id is already known, each insert is built up front with it, whereas the insert path must
''' wait for a new identity. The UPDATE and each row INSERT end with a SELECT of Id and Modified so
''' the server-set values come back.
''' </summary>
Public Class PrintEntitySummaryUpdateQueryBuilder
    Inherits BaseQueryBuilder

#Region "Routines"

    Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

#End Region

#Region "Methods"

    Function GetUpdateQuery(ent As PrintEntitySummary) As MultipleSQLCommand

        Dim mainCmd = New MultipleSQLCommand
        Dim sqlCommand = New SqlCommand

        ' Modified is assigned on the server by GETDATE(). The SELECT after the semicolon returns
        ' the updated Id and Modified in the same batch.
        sqlCommand.CommandText = "UPDATE tbl_print_entity_summary SET Name=@Name,Description=@Description,EntityTitleFieldId=@EntityTitleFieldId,Landscape=@Landscape,AllowImageUpscaling=@AllowImageUpscaling,KeyColumnWidthAuto=@KeyColumnWidthAuto,KeyColumnWidthPercentage=@KeyColumnWidthPercentage,PrintJobPerEntity=@PrintJobPerEntity,CustomMargins=@CustomMargins,CustomMarginsTop=@CustomMarginsTop,CustomMarginsLeft=@CustomMarginsLeft,CustomMarginsRight=@CustomMarginsRight,CustomMarginsBottom=@CustomMarginsBottom,IsPrinterConfigured=@IsPrinterConfigured,PrinterName=@PrinterName,PaperName=@PaperName,Modified=GETDATE() WHERE Id=@Id;SELECT Id,Modified FROM tbl_print_entity_summary WHERE Id=@Id"

        sqlCommand.Parameters.Add("@Id", SqlDbType.Int).Value = ent.Id
        sqlCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        sqlCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        ' EntityTitleField must not be Nothing, since its Id is read here.
        sqlCommand.Parameters.Add("@EntityTitleFieldId", SqlDbType.Int).Value = ent.EntityTitleField.Id
        sqlCommand.Parameters.Add("@Landscape", SqlDbType.Bit).Value = ent.Landscape
        sqlCommand.Parameters.Add("@AllowImageUpscaling", SqlDbType.Bit).Value = ent.AllowImageUpscaling
        sqlCommand.Parameters.Add("@KeyColumnWidthAuto", SqlDbType.Bit).Value = ent.KeyColumnWidthAuto
        sqlCommand.Parameters.Add("@KeyColumnWidthPercentage", SqlDbType.Int).Value = ent.KeyColumnWidthPercentage
        sqlCommand.Parameters.Add("@PrintJobPerEntity", SqlDbType.Bit).Value = ent.PrintJobPerEntity
        sqlCommand.Parameters.Add("@CustomMargins", SqlDbType.Bit).Value = ent.CustomMargins
        sqlCommand.Parameters.Add("@CustomMarginsTop", SqlDbType.Int).Value = ent.CustomMarginTop
        sqlCommand.Parameters.Add("@CustomMarginsLeft", SqlDbType.Int).Value = ent.CustomMarginLeft
        sqlCommand.Parameters.Add("@CustomMarginsRight", SqlDbType.Int).Value = ent.CustomMarginRight
        sqlCommand.Parameters.Add("@CustomMarginsBottom", SqlDbType.Int).Value = ent.CustomMarginBottom
        sqlCommand.Parameters.Add("@IsPrinterConfigured", SqlDbType.Bit).Value = False
        ' Every save clears PrinterName and PaperName to NULL, regardless of what the entity
        ' holds.
        sqlCommand.Parameters.Add("@PrinterName", SqlDbType.NVarChar).Value = DBNull.Value
        sqlCommand.Parameters.Add("@PaperName", SqlDbType.NVarChar).Value = DBNull.Value

        mainCmd.MainCommand = sqlCommand
        mainCmd.MainEntity = ent
        mainCmd.SubCommands = GetRowDeleteQueries(ent.Id)
        ' The delete goes in SubCommands and the inserts in SubCommandsReturnsId. The delete has
        ' to run before the inserts, or it would also remove the rows just written.
        mainCmd.SubCommandsReturnsId = GetRowInsertQueries(ent.Rows, ent.Id)

        Return mainCmd

    End Function

    ''' <summary>
    ''' Wraps one DELETE, which removes every row of the summary, in a one-item list to match the
    ''' SubCommands shape.
    ''' </summary>
    Private Function GetRowDeleteQueries(summaryId As Integer) As List(Of SqlCommand)

        Dim sqlCommands As New List(Of SqlCommand)

        Dim sqlCommand = New SqlCommand
        sqlCommand.CommandText = "DELETE FROM tbl_print_entity_summary_rows WHERE SummaryId=@id;"
        sqlCommand.Parameters.Add("@id", SqlDbType.Int).Value = summaryId
        sqlCommands.Add(sqlCommand)

        Return sqlCommands

    End Function

    ''' <summary>
    ''' Produces one INSERT per row in enumeration order, each tagged with the existing summary id.
    ''' No rows gives an empty list, which leaves the summary with no rows after the delete.
    ''' SCOPE_IDENTITY in each batch returns the id of the row just inserted.
    ''' </summary>
    Function GetRowInsertQueries(rows As IEnumerable(Of PrintEntitySummaryRow), summaryId As Integer) As List(Of SqlCommand)

        Dim sqlCommands As New List(Of SqlCommand)

        Dim i = 0
        For Each row In rows

            Dim sqlCommand = New SqlCommand
            sqlCommand.CommandText = "INSERT INTO tbl_print_entity_summary_rows (SummaryId,FieldId,CustomHeaderText,RowHeight,[Order],modified) VALUES (@SummaryId,@FieldId,@CustomHeaderText,@RowHeight,@Order,GETDATE());SELECT Id,Modified FROM tbl_print_entity_summary_rows WHERE Id=SCOPE_IDENTITY()"

            sqlCommand.Parameters.Add("@SummaryId", SqlDbType.Int).Value = summaryId
            sqlCommand.Parameters.Add("@FieldId", SqlDbType.Int).Value = row.Field.Id
            sqlCommand.Parameters.Add("@CustomHeaderText", SqlDbType.NVarChar).Value = row.CustomHeaderText.GetValueOrDbNull(255)
            sqlCommand.Parameters.Add("@RowHeight", SqlDbType.Int).Value = row.RowHeight
            sqlCommand.Parameters.Add("@Order", SqlDbType.Int).Value = row.Order

            sqlCommands.Add(sqlCommand)

            i = i + 1
        Next

        Return sqlCommands

    End Function

#End Region

End Class
End Namespace
