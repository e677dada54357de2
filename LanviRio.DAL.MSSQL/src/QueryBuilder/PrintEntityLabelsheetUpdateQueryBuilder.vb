Imports Microsoft.Data
Imports LanviRio.Common
Imports LanviRio.Domain.PrintEntityLabelsheet

Namespace QueryBuilder
''' <summary>
''' Builds the UPDATE that overwrites every stored field of an existing label-sheet template,
''' matched by the entity's Id, and stamps Modified with the server time. A trailing SELECT reads
''' back Id and the new Modified; when no row has that Id, the UPDATE changes nothing and the SELECT
''' returns no rows, without any error. The command goes out inside a MultipleSQLCommand with the
''' entity and no sub-commands. Columns and value conversions are kept identical to the insert
''' builder, so a change to one must be made in both.
''' </summary>
Public Class PrintEntityLabelsheetUpdateQueryBuilder
    Inherits BaseQueryBuilder
    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' ent must already carry the stored row's Id, and ent.SortField and ent.LabelSheet must be
    ''' non-null; the latter is enforced below.
    ''' </summary>
    Public Function GetUpdateQuery(ent As PrintEntityLabelSheet) As MultipleSQLCommand

        'Eigeninitialisierung
        Dim mcmd As New MultipleSQLCommand
        ' The single @Id parameter is used both in the UPDATE's WHERE and in the SELECT.
        Dim cmd As New SqlClient.SqlCommand
        '################################

        'Obligatorisch
        'Commandtext aufbauen
        cmd.CommandText =
        "UPDATE tbl_print_entity_labelsheet " &
        "SET Name=@Name," &
        "Description=@Description," &
        "IsPrinterConfigured=@IsPrinterConfigured," &
        "PrinterName=@PrinterName," &
        "PaperName=@PaperName," &
        "FontRaw=@FontRaw," &
        "CopiesPerLabel=@CopiesPerLabel," &
        "LabelText=@LabelText," &
        "LabelTextHorAlign=@LabelTextHorAlign," &
        "LabelTextVerAlign=@LabelTextVerAlign," &
        "LabelTextSizeToFit=@LabelTextSizeToFit," &
        "SortOrder=@SortOrder," &
        "SortField=@SortField," &
        "LabelsheetName=@LabelsheetName," &
        "LabelsheetCategory=@LabelsheetCategory," &
        "LabelsheetRows=@LabelsheetRows," &
        "LabelsheetColumns=@LabelsheetColumns," &
        "LabelsheetLabelSizeWidth=@LabelsheetLabelSizeWidth," &
        "LabelsheetLabelSizeHeight=@LabelsheetLabelSizeHeight," &
        "LabelsheetLabelRowSpacing=@LabelsheetLabelRowSpacing," &
        "LabelsheetLabelColumnSpacing=@LabelsheetLabelColumnSpacing," &
        "LabelsheetZeroPointTopLeftX=@LabelsheetZeroPointTopLeftX," &
        "LabelsheetZeroPointTopLeftY=@LabelsheetZeroPointTopLeftY," &
        "LabelsheetLandscape=@LabelsheetLandscape," &
        "Modified=GETDATE() WHERE Id=@Id;" &
        "SELECT Id,Modified FROM tbl_print_entity_labelsheet WHERE Id=@Id"

        'Parameter anfügen
        cmd.Parameters.Add("@Id", SqlDbType.Int).Value = ent.Id
        ' Optional texts pass through GetValueOrDbNull capped at 255, unlike FontRaw and
        ' LabelText, which use Limit.
        cmd.Parameters.Add("@Name", SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        cmd.Parameters.Add("@Description", SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        cmd.Parameters.Add("@IsPrinterConfigured", SqlDbType.Bit).Value = ent.IsPrinterConfigured
        cmd.Parameters.Add("@PrinterName", SqlDbType.NVarChar).Value = ent.PrinterName.GetValueOrDbNull(255)
        cmd.Parameters.Add("@PaperName", SqlDbType.NVarChar).Value = ent.PaperName.GetValueOrDbNull(255)
        cmd.Parameters.Add("@FontRaw", SqlDbType.NVarChar).Value = ent.FontRaw.Limit(1000)
        cmd.Parameters.Add("@CopiesPerLabel", SqlDbType.Int).Value = ent.CopiesPerLabel
        ' The entity's Text property fills LabelText, capped at 32767 characters.
        cmd.Parameters.Add("@LabelText", SqlDbType.NVarChar).Value = ent.Text.Limit(32767)
        cmd.Parameters.Add("@LabelTextHorAlign", SqlDbType.Int).Value = ent.TextHorizontalAlignment
        cmd.Parameters.Add("@LabelTextVerAlign", SqlDbType.Int).Value = ent.TextVerticalAlignment
        cmd.Parameters.Add("@LabelTextSizeToFit", SqlDbType.Bit).Value = ent.TextSizeToFit
        cmd.Parameters.Add("@SortOrder", SqlDbType.Int).Value = ent.SortOrder
        ' Stores only the sort field's Id.
        cmd.Parameters.Add("@SortField", SqlDbType.Int).Value = ent.SortField.Id

        ' Placed before the first LabelSheet dereference; the exception leaves the caller without
        ' a command, so no partial update can run.
        If ent.LabelSheet Is Nothing Then
            Throw New NoNullAllowedException("Labelsheet property cannot be nothing")
        End If
        cmd.Parameters.Add("@LabelsheetName", SqlDbType.NVarChar).Value = ent.LabelSheet.Name.Limit(255)
        cmd.Parameters.Add("@LabelsheetCategory", SqlDbType.NVarChar).Value = ent.LabelSheet.Category.Limit(255)
        cmd.Parameters.Add("@LabelsheetRows", SqlDbType.Int).Value = ent.LabelSheet.Rows
        cmd.Parameters.Add("@LabelsheetColumns", SqlDbType.Int).Value = ent.LabelSheet.Columns
        ' LabelSize is split into separate width and height integer columns, as is the zero point
        ' below.
        cmd.Parameters.Add("@LabelsheetLabelSizeWidth", SqlDbType.Int).Value = ent.LabelSheet.LabelSize.Width
        cmd.Parameters.Add("@LabelsheetLabelSizeHeight", SqlDbType.Int).Value = ent.LabelSheet.LabelSize.Height
        cmd.Parameters.Add("@LabelsheetLabelRowSpacing", SqlDbType.Int).Value = ent.LabelSheet.LabelRowSpacing
        cmd.Parameters.Add("@LabelsheetLabelColumnSpacing", SqlDbType.Int).Value = ent.LabelSheet.LabelColumnSpacing
        cmd.Parameters.Add("@LabelsheetZeroPointTopLeftX", SqlDbType.Int).Value = ent.LabelSheet.ZeroPointTopLeft.X
        cmd.Parameters.Add("@LabelsheetZeroPointTopLeftY", SqlDbType.Int).Value = ent.LabelSheet.ZeroPointTopLeft.Y
        cmd.Parameters.Add("@LabelsheetLandscape", SqlDbType.Bit).Value = ent.LabelSheet.Landscape

        'Multicommand aufbauen
        mcmd.MainCommand = cmd
        ' The entity stays paired with the command, matching the Id and Modified that the SELECT
        ' returns.
        mcmd.MainEntity = ent

        'Herausgeben
        Return mcmd

    End Function

End Class
End Namespace
