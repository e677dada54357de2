Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportEmailSmtp

Namespace QueryBuilder

''' <summary>
''' Builds the UPDATE for an existing SMTP e-mail export and returns it inside a MultipleSQLCommand
''' together with the entity.
''' </summary>
Public Class ExportEmailSmtpUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Only the main command is set; no child commands are added, so the update touches this one
    ''' row alone.
    ''' </summary>
    Public Function GetUpdateQuery(ByVal ent As ExportEmailSmtp) As MultipleSQLCommand
        Dim multiCmd As New MultipleSQLCommand()
        Dim cmd As New SqlCommand()
        ' All fourteen settings are overwritten on every update, so a value left empty on the
        ' entity replaces what was stored. The trailing SELECT returns the Id and the new Modified
        ' value, or no row when @Id matches nothing.
        cmd.CommandText = "UPDATE tbl_export_email_smtp SET Name=@Name,Description=@Description,Subject=@Subject,HtmlBodyTemplatePath=@HtmlBodyTemplatePath,TextBodyTemplatePath=@TextBodyTemplatePath,FromDisplayName=@FromDisplayName,FromEmailAddress=@FromEmailAddress,ToDisplayNameFieldId=@ToDisplayNameFieldId,ToEmailAddressFieldId=@ToEmailAddressFieldId,ToMailToType=@ToMailToType,SmtpServerAddress=@SmtpServerAddress,SmtpServerPort=@SmtpServerPort,SmtpUseSsl=@SmtpUseSsl,SmtpUsername=@SmtpUsername,Modified=GETDATE() WHERE Id=@Id;SELECT Id,Modified FROM tbl_export_email_smtp WHERE Id=@Id"
        ' The cast to StaticEntityBase throws InvalidCastException if ent does not derive from it,
        ' so the command is never built for such an entity.
        cmd.Parameters.Add("@Id", Data.SqlDbType.Int).Value = DirectCast(ent, LanviRio.Domain.Entity.StaticEntityBase).Id
        cmd.Parameters.Add("@Name", Data.SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        cmd.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        cmd.Parameters.Add("@Subject", Data.SqlDbType.NVarChar).Value = ent.Subject.GetValueOrDbNull(255)
        cmd.Parameters.Add("@HtmlBodyTemplatePath", Data.SqlDbType.NVarChar).Value = ent.HtmlBodyTemplatePath.GetValueOrDbNull(255)
        cmd.Parameters.Add("@TextBodyTemplatePath", Data.SqlDbType.NVarChar).Value = ent.TextBodyTemplatePath.GetValueOrDbNull(255)
        cmd.Parameters.Add("@FromDisplayName", Data.SqlDbType.NVarChar).Value = ent.FromDisplayName.GetValueOrDbNull(255)
        cmd.Parameters.Add("@FromEmailAddress", Data.SqlDbType.NVarChar).Value = ent.FromEmailAddress.GetValueOrDbNull(255)
        ' The recipient's name and address are stored as field Ids. Both objects must be set, or
        ' reading .Id throws NullReferenceException.
        cmd.Parameters.Add("@ToDisplayNameFieldId", Data.SqlDbType.Int).Value = ent.ToDisplayName.Id
        cmd.Parameters.Add("@ToEmailAddressFieldId", Data.SqlDbType.Int).Value = ent.ToEmailAddressField.Id
        cmd.Parameters.Add("@ToMailToType", Data.SqlDbType.Int).Value = ent.ToMailToType
        cmd.Parameters.Add("@SmtpServerAddress", Data.SqlDbType.NVarChar).Value = ent.SmtpServerAddress.GetValueOrDbNull(255)
        ' The port is bound as Int and the SSL flag as Bit, matching the types used by the insert
        ' builder for the same columns.
        cmd.Parameters.Add("@SmtpServerPort", Data.SqlDbType.Int).Value = ent.SmtpServerPort
        cmd.Parameters.Add("@SmtpUseSsl", Data.SqlDbType.Bit).Value = ent.SmtpUseSsl
        cmd.Parameters.Add("@SmtpUsername", Data.SqlDbType.NVarChar).Value = ent.SmtpUsername.GetValueOrDbNull(255)
        multiCmd.MainCommand = cmd
        multiCmd.MainEntity = ent
        Return multiCmd
    End Function

End Class
End Namespace
