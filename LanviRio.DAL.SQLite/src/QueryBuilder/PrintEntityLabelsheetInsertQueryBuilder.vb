Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Entity

Namespace QueryBuilder
Public Class PrintEntityLabelsheetInsertQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Builds one command that inserts the label-sheet layout with Modified set to the current UTC
    ''' time to the millisecond. It then selects Id and Modified of the new row through
    ''' last_insert_rowid(), which refers to the latest insert on the same connection. The result
    ''' pairs this command with the entity as MainEntity.
    ''' </summary>
    Public Function GetInsertQuery(ent As Domain.PrintEntityLabelsheet.PrintEntityLabelSheet) As MultipleSQLiteCommand
        Dim retval As New MultipleSQLiteCommand
        Dim cmd As New SQLiteCommand
        cmd.CommandText = "INSERT INTO tbl_print_entity_labelsheet " &
                          "(Name,Description,IsPrinterConfigured,PrinterName,PaperName,FontRaw,CopiesPerLabel,LabelText,LabelTextHorAlign,LabelTextVerAlign,LabelTextSizeToFit,SortOrder,SortField," &
                          "LabelsheetName,LabelsheetCategory,LabelsheetRows,LabelsheetColumns,LabelsheetLabelSizeWidth,LabelsheetLabelSizeHeight,LabelsheetLabelRowSpacing,LabelsheetLabelColumnSpacing,LabelsheetZeroPointTopLeftX,LabelsheetZeroPointTopLeftY,LabelsheetLandscape,Modified) " &
                          "VALUES " &
                          "(@Name,@Description,@IsPrinterConfigured,@PrinterName,@PaperName,@FontRaw,@CopiesPerLabel,@LabelText,@LabelTextHorAlign,@LabelTextVerAlign,@LabelTextSizeToFit,@SortOrder,@SortField," &
                          "@LabelsheetName,@LabelsheetCategory,@LabelsheetRows,@LabelsheetColumns,@LabelsheetLabelSizeWidth,@LabelsheetLabelSizeHeight,@LabelsheetLabelRowSpacing,@LabelsheetLabelColumnSpacing,@LabelsheetZeroPointTopLeftX,@LabelsheetZeroPointTopLeftY,@LabelsheetLandscape,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));" &
                          "SELECT Id,Modified FROM tbl_print_entity_labelsheet WHERE Id=last_insert_rowid()"
        ' Parameters are bound by name, so their order here need not follow the column list. Each
        ' name must match a placeholder in the SQL above.
        cmd.Parameters.Add("@Name", DbType.String).Value = ent.Name.Limit(255)
        cmd.Parameters.Add("@Description", DbType.String).Value = ent.Description.Limit(255)
        cmd.Parameters.Add("@IsPrinterConfigured", DbType.Boolean).Value = ent.IsPrinterConfigured
        cmd.Parameters.Add("@PrinterName", DbType.String).Value = ent.PrinterName.Limit(255)
        cmd.Parameters.Add("@PaperName", DbType.String).Value = ent.PaperName.Limit(255)
        cmd.Parameters.Add("@FontRaw", DbType.String).Value = ent.FontRaw.Limit(1000)
        cmd.Parameters.Add("@CopiesPerLabel", DbType.Int32).Value = ent.CopiesPerLabel
        ' Label text may be up to 32767 characters, far more than the 255 allowed for the name and
        ' description fields.
        cmd.Parameters.Add("@LabelText", DbType.String).Value = ent.Text.Limit(32767)
        ' Alignments, sort order and sort field are all stored as integers.
        cmd.Parameters.Add("@LabelTextHorAlign", DbType.Int32).Value = ent.TextHorizontalAlignment
        cmd.Parameters.Add("@LabelTextVerAlign", DbType.Int32).Value = ent.TextVerticalAlignment
        cmd.Parameters.Add("@LabelTextSizeToFit", DbType.Boolean).Value = ent.TextSizeToFit
        cmd.Parameters.Add("@SortOrder", DbType.Int32).Value = ent.SortOrder
        ' Only the sort field's Id is stored, and reading .Id throws if SortField is Nothing.
        cmd.Parameters.Add("@SortField", DbType.Int32).Value = ent.SortField.Id
        ' The check comes before the first LabelSheet access, so a missing sheet raises
        ' NoNullAllowedException with this message instead of a NullReferenceException. By then,
        ' the earlier parameters have already been added to the command that is dropped.
        If ent.LabelSheet Is Nothing Then Throw New NoNullAllowedException("Labelsheet property cannot be nothing")
        cmd.Parameters.Add("@LabelsheetName", DbType.String).Value = ent.LabelSheet.Name.Limit(255)
        cmd.Parameters.Add("@LabelsheetCategory", DbType.String).Value = ent.LabelSheet.Category.Limit(255)
        cmd.Parameters.Add("@LabelsheetRows", DbType.Int32).Value = ent.LabelSheet.Rows
        cmd.Parameters.Add("@LabelsheetColumns", DbType.Int32).Value = ent.LabelSheet.Columns
        ' Label size and the top-left zero point are split into separate integer columns. For
        ' example, a label size of 70 by 37 stores 70 as width and 37 as height.
        cmd.Parameters.Add("@LabelsheetLabelSizeWidth", DbType.Int32).Value = ent.LabelSheet.LabelSize.Width
        cmd.Parameters.Add("@LabelsheetLabelSizeHeight", DbType.Int32).Value = ent.LabelSheet.LabelSize.Height
        cmd.Parameters.Add("@LabelsheetLabelRowSpacing", DbType.Int32).Value = ent.LabelSheet.LabelRowSpacing
        cmd.Parameters.Add("@LabelsheetLabelColumnSpacing", DbType.Int32).Value = ent.LabelSheet.LabelColumnSpacing
        cmd.Parameters.Add("@LabelsheetZeroPointTopLeftX", DbType.Int32).Value = ent.LabelSheet.ZeroPointTopLeft.X
        cmd.Parameters.Add("@LabelsheetZeroPointTopLeftY", DbType.Int32).Value = ent.LabelSheet.ZeroPointTopLeft.Y
        cmd.Parameters.Add("@LabelsheetLandscape", DbType.Boolean).Value = ent.LabelSheet.Landscape

        retval.MainCommand = cmd
        retval.MainEntity = ent

        Return retval
    End Function

End Class
End Namespace
