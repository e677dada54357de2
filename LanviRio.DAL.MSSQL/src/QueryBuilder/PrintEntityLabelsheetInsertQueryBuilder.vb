Imports Microsoft.Data
Imports LanviRio.Common
Imports LanviRio.Domain.PrintEntityLabelsheet

Namespace QueryBuilder
''' <summary>
''' Builds the INSERT for a new label-sheet template, flattening the entity and its nested
''' LabelSheet layout (sizes, spacings, zero point, orientation) into one row. The batch ends with a
''' SELECT of Id and Modified for SCOPE_IDENTITY, the identity created by this INSERT in this scope,
''' so the new key and server timestamp come back as a result set. The command is returned inside a
''' MultipleSQLCommand together with the entity, with no sub-commands. Parameters and value handling
''' match the update builder, except that the Id is generated here.
''' </summary>
Public Class PrintEntityLabelsheetInsertQueryBuilder
    Inherits BaseQueryBuilder
    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' ent, ent.SortField and ent.LabelSheet must be set: SortField is dereferenced without a
    ''' check, and a missing LabelSheet throws NoNullAllowedException.
    ''' </summary>
    Public Function GetInsertQuery(ent As PrintEntityLabelSheet) As MultipleSQLCommand

        'Eigeninitialisierung
        Dim mcmd As New MultipleSQLCommand
        Dim cmd As New SqlClient.SqlCommand
        '################################

        'Obligatorisch
        'Commandtext aufbauen
        cmd.CommandText =
        "INSERT INTO tbl_print_entity_labelsheet " &
        "(Name,Description,IsPrinterConfigured,PrinterName,PaperName,FontRaw,CopiesPerLabel,LabelText,LabelTextHorAlign,LabelTextVerAlign,LabelTextSizeToFit,SortOrder,SortField," &
        "LabelsheetName,LabelsheetCategory,LabelsheetRows,LabelsheetColumns,LabelsheetLabelSizeWidth,LabelsheetLabelSizeHeight,LabelsheetLabelRowSpacing,LabelsheetLabelColumnSpacing,LabelsheetZeroPointTopLeftX,LabelsheetZeroPointTopLeftY,LabelsheetLandscape,Modified) " &
        "VALUES (@Name,@Description,@IsPrinterConfigured,@PrinterName,@PaperName,@FontRaw,@CopiesPerLabel,@LabelText,@LabelTextHorAlign,@LabelTextVerAlign,@LabelTextSizeToFit,@SortOrder,@SortField," &
        "@LabelsheetName,@LabelsheetCategory,@LabelsheetRows,@LabelsheetColumns,@LabelsheetLabelSizeWidth,@LabelsheetLabelSizeHeight,@LabelsheetLabelRowSpacing,@LabelsheetLabelColumnSpacing,@LabelsheetZeroPointTopLeftX,@LabelsheetZeroPointTopLeftY,@LabelsheetLandscape,GETDATE());" &
        "SELECT Id,Modified FROM tbl_print_entity_labelsheet WHERE Id=SCOPE_IDENTITY()"

        'Parameter anfügen
        cmd.Parameters.Add("@Name", SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        ' Name, Description, PrinterName and PaperName go through GetValueOrDbNull with a 255 cap,
        ' whereas FontRaw, LabelText and the sheet texts use Limit.
        cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        cmd.Parameters.Add("@IsPrinterConfigured", SqlDbType.Bit).Value = ent.IsPrinterConfigured
        cmd.Parameters.Add("@PrinterName", SqlDbType.NVarChar).Value = ent.PrinterName.GetValueOrDbNull(255)
        cmd.Parameters.Add("@PaperName", SqlDbType.NVarChar).Value = ent.PaperName.GetValueOrDbNull(255)
        cmd.Parameters.Add("@FontRaw", SqlDbType.NVarChar).Value = ent.FontRaw.Limit(1000)
        cmd.Parameters.Add("@CopiesPerLabel", SqlDbType.Int).Value = ent.CopiesPerLabel
        ' The entity's Text property fills the LabelText column, capped at 32767 characters.
        cmd.Parameters.Add("@LabelText", SqlDbType.NVarChar).Value = ent.Text.Limit(32767)
        cmd.Parameters.Add("@LabelTextHorAlign", SqlDbType.Int).Value = ent.TextHorizontalAlignment
        cmd.Parameters.Add("@LabelTextVerAlign", SqlDbType.Int).Value = ent.TextVerticalAlignment
        cmd.Parameters.Add("@LabelTextSizeToFit", SqlDbType.Bit).Value = ent.TextSizeToFit
        cmd.Parameters.Add("@SortOrder", SqlDbType.Int).Value = ent.SortOrder
        ' Only the Id of the sort field is stored, not the field itself.
        cmd.Parameters.Add("@SortField", SqlDbType.Int).Value = ent.SortField.Id

        ' Checked here because every following parameter dereferences LabelSheet; the exception
        ' propagates, so the half-filled command is discarded.
        If ent.LabelSheet Is Nothing Then
            Throw New NoNullAllowedException("Labelsheet property cannot be nothing")
        End If
        cmd.Parameters.Add("@LabelsheetName", SqlDbType.NVarChar).Value = ent.LabelSheet.Name.Limit(255)
        cmd.Parameters.Add("@LabelsheetCategory", SqlDbType.NVarChar).Value = ent.LabelSheet.Category.Limit(255)
        cmd.Parameters.Add("@LabelsheetRows", SqlDbType.Int).Value = ent.LabelSheet.Rows
        cmd.Parameters.Add("@LabelsheetColumns", SqlDbType.Int).Value = ent.LabelSheet.Columns
        cmd.Parameters.Add("@LabelsheetLabelSizeWidth", SqlDbType.Int).Value = ent.LabelSheet.LabelSize.Width
        cmd.Parameters.Add("@LabelsheetLabelSizeHeight", SqlDbType.Int).Value = ent.LabelSheet.LabelSize.Height
        cmd.Parameters.Add("@LabelsheetLabelRowSpacing", SqlDbType.Int).Value = ent.LabelSheet.LabelRowSpacing
        cmd.Parameters.Add("@LabelsheetLabelColumnSpacing", SqlDbType.Int).Value = ent.LabelSheet.LabelColumnSpacing
        ' The top-left zero point is split into separate X and Y integer columns.
        cmd.Parameters.Add("@LabelsheetZeroPointTopLeftX", SqlDbType.Int).Value = ent.LabelSheet.ZeroPointTopLeft.X
        cmd.Parameters.Add("@LabelsheetZeroPointTopLeftY", SqlDbType.Int).Value = ent.LabelSheet.ZeroPointTopLeft.Y
        cmd.Parameters.Add("@LabelsheetLandscape", SqlDbType.Bit).Value = ent.LabelSheet.Landscape

        'Multicommand aufbauen
        mcmd.MainCommand = cmd
        ' The entity travels with the command, and the trailing SELECT yields that row's Id and
        ' Modified.
        mcmd.MainEntity = ent

        'Herausgeben
        Return mcmd

    End Function

End Class
End Namespace
