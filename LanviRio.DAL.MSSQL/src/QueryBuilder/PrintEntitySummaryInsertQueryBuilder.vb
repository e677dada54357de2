Imports LanviRio.DAL.Contract
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntitySummary
Imports Microsoft.Data.SqlClient
Imports LanviRio.Common

Namespace QueryBuilder
''' <summary>
''' Builds the commands that store a new summary printout: an INSERT of the summary row, followed by
''' inserts of its rows. The row inserts need the summary's identity, which exists only after the
''' main INSERT has run, so they are registered as a function of that new id instead of being built
''' here. Both the main insert and the row inserts read back Id and Modified through SCOPE_IDENTITY.
''' </summary>
Public Class PrintEntitySummaryInsertQueryBuilder
    Inherits BaseQueryBuilder

#Region "Routines"

    Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

#End Region

#Region "Methods"

    Function GetInsertQuery(ent As PrintEntitySummary) As MultipleSQLCommand

        Dim mainCmd = New MultipleSQLCommand
        Dim sqlCommand = New SqlCommand

        ' The trailing SELECT uses SCOPE_IDENTITY in the same batch, so it returns the row this
        ' INSERT created, not one made by a trigger or another session.
        sqlCommand.CommandText = "INSERT INTO tbl_print_entity_summary (Name,Description,EntityTitleFieldId,Landscape,AllowImageUpscaling,KeyColumnWidthAuto,KeyColumnWidthPercentage,PrintJobPerEntity,CustomMargins,CustomMarginsTop,CustomMarginsLeft,CustomMarginsRight,CustomMarginsBottom,IsPrinterConfigured,PrinterName,PaperName,Modified) VALUES (@Name,@Description,@EntityTitleFieldId,@Landscape,@AllowImageUpscaling,@KeyColumnWidthAuto,@KeyColumnWidthPercentage,@PrintJobPerEntity,@CustomMargins,@CustomMarginsTop,@CustomMarginsLeft,@CustomMarginsRight,@CustomMarginsBottom,@IsPrinterConfigured,@PrinterName,@PaperName,GETDATE());SELECT Id,Modified FROM tbl_print_entity_summary WHERE Id=SCOPE_IDENTITY()"

        sqlCommand.Parameters.Add("@Name", SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        sqlCommand.Parameters.Add("@Description", SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        ' EntityTitleField must be set, since only its Id is stored and a Nothing field throws
        ' here.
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
        ' A new summary always starts with no printer setup: IsPrinterConfigured is False, and
        ' PrinterName and PaperName are NULL.
        sqlCommand.Parameters.Add("@IsPrinterConfigured", SqlDbType.Bit).Value = False
        sqlCommand.Parameters.Add("@PrinterName", SqlDbType.NVarChar).Value = DBNull.Value
        sqlCommand.Parameters.Add("@PaperName", SqlDbType.NVarChar).Value = DBNull.Value

        mainCmd.MainCommand = sqlCommand
        mainCmd.MainEntity = ent
        ' The lambda captures ent, so ent.Rows is read only when the function is invoked with the
        ' new id. For example, if the main insert yields Id 42, every row command is built with
        ' SummaryId 42.
        mainCmd.SubCommandsRequiresIdReturnsId.Add(Function(newId) GetRowInsertQueries(ent.Rows, newId))

        Return mainCmd

    End Function

    ''' <summary>
    ''' Returns one INSERT per row in enumeration order, or an empty list when there are no rows.
    ''' Each INSERT also selects back its new Id and Modified.
    ''' </summary>
    Function GetRowInsertQueries(rows As IEnumerable(Of PrintEntitySummaryRow), summaryId As Integer) As List(Of SqlCommand)

        Dim sqlCommands As New List(Of SqlCommand)

        Dim i = 0
        For Each row In rows

            Dim sqlCommand = New SqlCommand
            sqlCommand.CommandText = "INSERT INTO tbl_print_entity_summary_rows (SummaryId,FieldId,CustomHeaderText,RowHeight,[Order],modified) VALUES (@SummaryId,@FieldId,@CustomHeaderText,@RowHeight,@Order,GETDATE());SELECT Id,Modified FROM tbl_print_entity_summary_rows WHERE Id=SCOPE_IDENTITY()"

            sqlCommand.Parameters.Add("@SummaryId", SqlDbType.Int).Value = summaryId
            ' Each row's Field must be set, since only its Id is written.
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
