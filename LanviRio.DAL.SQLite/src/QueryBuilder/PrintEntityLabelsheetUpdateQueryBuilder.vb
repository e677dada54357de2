Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Entity

Namespace QueryBuilder
Public Class PrintEntityLabelsheetUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Builds one command that overwrites every stored column of the layout with the entity's
    ''' values and stamps Modified with the current UTC time to the millisecond. It then selects Id
    ''' and the new Modified for the same row. If no row has the entity's Id, the UPDATE changes
    ''' nothing and the SELECT returns no rows. Unlike the report insert, printer and paper settings
    ''' are taken from the entity.
    ''' </summary>
    Public Function GetUpdateQuery(ent As Domain.PrintEntityLabelsheet.PrintEntityLabelSheet) As MultipleSQLiteCommand
        Dim retval As New MultipleSQLiteCommand
        Dim cmd As New SQLiteCommand
        cmd.CommandText = "UPDATE tbl_print_entity_labelsheet SET " &
                          "Name=@Name,Description=@Description,IsPrinterConfigured=@IsPrinterConfigured,PrinterName=@PrinterName,PaperName=@PaperName,FontRaw=@FontRaw,CopiesPerLabel=@CopiesPerLabel,LabelText=@LabelText,LabelTextHorAlign=@LabelTextHorAlign,LabelTextVerAlign=@LabelTextVerAlign,LabelTextSizeToFit=@LabelTextSizeToFit,SortOrder=@SortOrder,SortField=@SortField," &
                          "LabelsheetName=@LabelsheetName,LabelsheetCategory=@LabelsheetCategory,LabelsheetRows=@LabelsheetRows,LabelsheetColumns=@LabelsheetColumns,LabelsheetLabelSizeWidth=@LabelsheetLabelSizeWidth,LabelsheetLabelSizeHeight=@LabelsheetLabelSizeHeight,LabelsheetLabelRowSpacing=@LabelsheetLabelRowSpacing,LabelsheetLabelColumnSpacing=@LabelsheetLabelColumnSpacing,LabelsheetZeroPointTopLeftX=@LabelsheetZeroPointTopLeftX,LabelsheetZeroPointTopLeftY=@LabelsheetZeroPointTopLeftY,LabelsheetLandscape=@LabelsheetLandscape,Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') " &
                          "WHERE Id=@Id;" &
                          "SELECT Id,Modified FROM tbl_print_entity_labelsheet WHERE Id=@Id"
        ' The single @Id parameter serves both the UPDATE's WHERE and the SELECT, which ties the
        ' read-back to the updated row.
        cmd.Parameters.Add("@Id", DbType.Int32).Value = ent.Id
        cmd.Parameters.Add("@Name", DbType.String).Value = ent.Name.Limit(255)
        cmd.Parameters.Add("@Description", DbType.String).Value = ent.Description.Limit(255)
        cmd.Parameters.Add("@IsPrinterConfigured", DbType.Boolean).Value = ent.IsPrinterConfigured
        cmd.Parameters.Add("@PrinterName", DbType.String).Value = ent.PrinterName.Limit(255)
        cmd.Parameters.Add("@PaperName", DbType.String).Value = ent.PaperName.Limit(255)
        cmd.Parameters.Add("@FontRaw", DbType.String).Value = ent.FontRaw.Limit(1000)
        cmd.Parameters.Add("@CopiesPerLabel", DbType.Int32).Value = ent.CopiesPerLabel
        ' The length caps match the insert builder's, so a value that fits on insert also fits on
        ' update.
        cmd.Parameters.Add("@LabelText", DbType.String).Value = ent.Text.Limit(32767)
        cmd.Parameters.Add("@LabelTextHorAlign", DbType.Int32).Value = ent.TextHorizontalAlignment
        cmd.Parameters.Add("@LabelTextVerAlign", DbType.Int32).Value = ent.TextVerticalAlignment
        cmd.Parameters.Add("@LabelTextSizeToFit", DbType.Boolean).Value = ent.TextSizeToFit
        cmd.Parameters.Add("@SortOrder", DbType.Int32).Value = ent.SortOrder
        ' Only the sort field's Id is stored, and reading .Id throws if SortField is Nothing.
        cmd.Parameters.Add("@SortField", DbType.Int32).Value = ent.SortField.Id
        ' The check comes before the first LabelSheet access, so a missing sheet raises
        ' NoNullAllowedException instead of a NullReferenceException, after the earlier parameters
        ' have already been added.
        If ent.LabelSheet Is Nothing Then Throw New NoNullAllowedException("Labelsheet property cannot be nothing")
        cmd.Parameters.Add("@LabelsheetName", DbType.String).Value = ent.LabelSheet.Name.Limit(255)
        cmd.Parameters.Add("@LabelsheetCategory", DbType.String).Value = ent.LabelSheet.Category.Limit(255)
        cmd.Parameters.Add("@LabelsheetRows", DbType.Int32).Value = ent.LabelSheet.Rows
        cmd.Parameters.Add("@LabelsheetColumns", DbType.Int32).Value = ent.LabelSheet.Columns
        cmd.Parameters.Add("@LabelsheetLabelSizeWidth", DbType.Int32).Value = ent.LabelSheet.LabelSize.Width
        cmd.Parameters.Add("@LabelsheetLabelSizeHeight", DbType.Int32).Value = ent.LabelSheet.LabelSize.Height
        cmd.Parameters.Add("@LabelsheetLabelRowSpacing", DbType.Int32).Value = ent.LabelSheet.LabelRowSpacing
        cmd.Parameters.Add("@LabelsheetLabelColumnSpacing", DbType.Int32).Value = ent.LabelSheet.LabelColumnSpacing
        ' ZeroPointTopLeft is split into separate integer columns. For example, a point at (5, 12)
        ' stores 5 as X and 12 as Y.
        cmd.Parameters.Add("@LabelsheetZeroPointTopLeftX", DbType.Int32).Value = ent.LabelSheet.ZeroPointTopLeft.X
        cmd.Parameters.Add("@LabelsheetZeroPointTopLeftY", DbType.Int32).Value = ent.LabelSheet.ZeroPointTopLeft.Y
        cmd.Parameters.Add("@LabelsheetLandscape", DbType.Boolean).Value = ent.LabelSheet.Landscape

        retval.MainCommand = cmd
        retval.MainEntity = ent

        Return retval
    End Function
End Class
End Namespace
