Imports Microsoft.Data
Imports LanviRio.Common
Imports LanviRio.Domain.PrintEntityReport

Namespace QueryBuilder
''' <summary>
''' Builds the insert of a printed report template and its columns as a two-phase
''' MultipleSQLCommand. The main command inserts the report row and returns its Id and Modified via
''' SCOPE_IDENTITY. The column inserts need that Id, so instead of being built now they are
''' registered in SubCommandsRequiresIdReturnsId as a function that takes the new Id and calls
''' GetColumnInsertQueries. Printer settings are always written as not configured, with NULL printer
''' and paper names, whatever the entity holds.
''' </summary>
Public Class PrintEntityReportInsertQueryBuilder
    Inherits BaseQueryBuilder
    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' ent and ent.SortField must be non-null; ent.Columns is read only when the registered
    ''' function runs.
    ''' </summary>
    Public Function GetInsertQuery(ent As PrintEntityReport) As MultipleSQLCommand

        'Eigeninitialisierung
        Dim mcmd As New MultipleSQLCommand
        Dim cmd As New SqlClient.SqlCommand
        '################################

        'Obligatorisch
        'Commandtext aufbauen
        cmd.CommandText =
        "INSERT INTO tbl_print_entity_report " &
        "(Name,Description,Title,Landscape,ColumnsSizeToFit,AllowImageUpscaling,RowHeight,SortOrder,SortField,CustomMargins,CustomMarginsTop,CustomMarginsLeft,CustomMarginsRight,CustomMarginsBottom,IsPrinterConfigured,PrinterName,PaperName,DynamicColumns,Modified) " &
        "VALUES (@Name,@Description,@Title,@Landscape,@ColumnsSizeToFit,@AllowImageUpscaling,@RowHeight,@SortOrder,@SortField,@CustomMargins,@CustomMarginsTop,@CustomMarginsLeft,@CustomMarginsRight,@CustomMarginsBottom,@IsPrinterConfigured,@PrinterName,@PaperName,@DynamicColumns,GETDATE());" &
        "SELECT Id,Modified FROM tbl_print_entity_report WHERE Id=SCOPE_IDENTITY()"

        'Parameter anfügen
        cmd.Parameters.Add("@Name", SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        ' Title uses Limit rather than GetValueOrDbNull, unlike Name and Description.
        cmd.Parameters.Add("@Title", SqlDbType.NVarChar).Value = ent.Title.Limit(255)
        cmd.Parameters.Add("@Landscape", SqlDbType.Bit).Value = ent.Landscape
        cmd.Parameters.Add("@ColumnsSizeToFit", SqlDbType.Bit).Value = ent.ColumnsSizeToFit
        cmd.Parameters.Add("@AllowImageUpscaling", SqlDbType.Bit).Value = ent.AllowImageUpscaling
        cmd.Parameters.Add("@RowHeight", SqlDbType.Int).Value = ent.RowHeight
        cmd.Parameters.Add("@SortOrder", SqlDbType.Int).Value = ent.SortOrder
        ' Only the sort field's Id is stored.
        cmd.Parameters.Add("@SortField", SqlDbType.Int).Value = ent.SortField.Id
        cmd.Parameters.Add("@CustomMargins", SqlDbType.Bit).Value = ent.CustomMargins
        cmd.Parameters.Add("@CustomMarginsTop", SqlDbType.Int).Value = ent.CustomMarginTop
        cmd.Parameters.Add("@CustomMarginsLeft", SqlDbType.Int).Value = ent.CustomMarginLeft
        cmd.Parameters.Add("@CustomMarginsRight", SqlDbType.Int).Value = ent.CustomMarginRight
        cmd.Parameters.Add("@CustomMarginsBottom", SqlDbType.Int).Value = ent.CustomMarginBottom
        ' These three parameters ignore the entity and always store False and NULL.
        cmd.Parameters.Add("@IsPrinterConfigured", SqlDbType.Bit).Value = False
        cmd.Parameters.Add("@PrinterName", SqlDbType.NVarChar).Value = DBNull.Value
        cmd.Parameters.Add("@PaperName", SqlDbType.NVarChar).Value = DBNull.Value
        cmd.Parameters.Add("@DynamicColumns", SqlDbType.Bit).Value = ent.DynamicColumns

        'Multicommand aufbauen
        mcmd.MainCommand = cmd
        ' The lambda captures ent rather than a snapshot of its columns, so whatever ent.Columns
        ' holds when the lambda is invoked gets inserted.
        mcmd.MainEntity = ent

        'Subcommands hinzufügen
        mcmd.SubCommandsRequiresIdReturnsId.Add(Function(newId As Integer) GetColumnInsertQueries(ent.Columns, newId))

        'Herausgeben
        Return mcmd

    End Function

    ''' <summary>
    ''' Returns one command per column, each inserting with the given reportId and selecting its own
    ''' Id and Modified; an empty sequence gives an empty list. The stored order comes from
    ''' col.Order, not from enumeration position, e.g. a column listed first with Order 3 is stored
    ''' as 3.
    ''' </summary>
    Public Function GetColumnInsertQueries(ByVal columns As IEnumerable(Of PrintEntityReportColumn), ByVal reportId As Integer) As List(Of SqlClient.SqlCommand)

        'Eigeninitialisierung
        Dim list As New List(Of SqlClient.SqlCommand)
        '################################

        Dim i As Integer = 0
        For Each col As PrintEntityReportColumn In columns

            'Neues Commandobjekt erzeugen
            Dim cmd As New SqlClient.SqlCommand

            'Obligatorisch
            'Commandtext aufbauen
            cmd.CommandText = "INSERT INTO tbl_print_entity_report_columns (ReportId,FieldId,CustomHeaderText,Width,[Order],modified) VALUES (@ReportId,@FieldId,@CustomHeaderText,@Width,@Order,GETDATE());SELECT Id,Modified FROM tbl_print_entity_report_columns WHERE Id=SCOPE_IDENTITY()"

            'Parameter anfügen
            cmd.Parameters.Add("@ReportId", SqlDbType.Int).Value = reportId
            ' Each column's Field must be set; only its Id is stored.
            cmd.Parameters.Add("@FieldId", SqlDbType.Int).Value = col.Field.Id
            ' Custom header texts go through GetValueOrDbNull with a 255 cap.
            cmd.Parameters.Add("@CustomHeaderText", SqlDbType.NVarChar).Value = col.CustomHeaderText.GetValueOrDbNull(255)
            cmd.Parameters.Add("@Width", SqlDbType.Int).Value = col.Width
            cmd.Parameters.Add("@Order", SqlDbType.Int).Value = col.Order

            'Zur Liste hinzufügen
            list.Add(cmd)

            i += 1

        Next

        'Herausgeben
        Return list

    End Function

End Class
End Namespace
