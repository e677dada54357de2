Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportEmailSmtp

Namespace QueryBuilder

''' <summary>
''' Builds the INSERT for an SMTP e-mail export definition, storing the sender, recipient fields,
''' templates and server settings together in one row.
''' </summary>
Public Class ExportEmailSmtpInsertQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Only the main command is set on the returned MultipleSQLCommand; no child commands are
    ''' added.
    ''' </summary>
    Public Function GetInsertQuery(ByVal ent As ExportEmailSmtp) As MultipleSQLCommand
        Dim multiCmd As New MultipleSQLCommand()
        Dim cmd As New SqlCommand()
        ' Fourteen values are bound. Modified comes from GETDATE(), and the trailing SELECT with
        ' SCOPE_IDENTITY() returns the new Id and that timestamp from this same insert.
        cmd.CommandText = "INSERT INTO tbl_export_email_smtp (Name,Description,Subject,HtmlBodyTemplatePath,TextBodyTemplatePath,FromDisplayName,FromEmailAddress,ToDisplayNameFieldId,ToEmailAddressFieldId,ToMailToType,SmtpServerAddress,SmtpServerPort,SmtpUseSsl,SmtpUsername,Modified) VALUES (@Name,@Description,@Subject,@HtmlBodyTemplatePath,@TextBodyTemplatePath,@FromDisplayName,@FromEmailAddress,@ToDisplayNameFieldId,@ToEmailAddressFieldId,@ToMailToType,@SmtpServerAddress,@SmtpServerPort,@SmtpUseSsl,@SmtpUsername,GETDATE());SELECT Id,Modified FROM tbl_export_email_smtp WHERE Id=SCOPE_IDENTITY()"
        cmd.Parameters.Add("@Name", Data.SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        cmd.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        cmd.Parameters.Add("@Subject", Data.SqlDbType.NVarChar).Value = ent.Subject.GetValueOrDbNull(255)
        ' The two template paths are stored as text only; building this command reads no file.
        cmd.Parameters.Add("@HtmlBodyTemplatePath", Data.SqlDbType.NVarChar).Value = ent.HtmlBodyTemplatePath.GetValueOrDbNull(255)
        cmd.Parameters.Add("@TextBodyTemplatePath", Data.SqlDbType.NVarChar).Value = ent.TextBodyTemplatePath.GetValueOrDbNull(255)
        cmd.Parameters.Add("@FromDisplayName", Data.SqlDbType.NVarChar).Value = ent.FromDisplayName.GetValueOrDbNull(255)
        cmd.Parameters.Add("@FromEmailAddress", Data.SqlDbType.NVarChar).Value = ent.FromEmailAddress.GetValueOrDbNull(255)
        ' The recipient's name and address are stored as field Ids, not as literal values. Both
        ' ToDisplayName and ToEmailAddressField must be set, or reading .Id throws
        ' NullReferenceException.
        cmd.Parameters.Add("@ToDisplayNameFieldId", Data.SqlDbType.Int).Value = ent.ToDisplayName.Id
        cmd.Parameters.Add("@ToEmailAddressFieldId", Data.SqlDbType.Int).Value = ent.ToEmailAddressField.Id
        cmd.Parameters.Add("@ToMailToType", Data.SqlDbType.Int).Value = ent.ToMailToType
        cmd.Parameters.Add("@SmtpServerAddress", Data.SqlDbType.NVarChar).Value = ent.SmtpServerAddress.GetValueOrDbNull(255)
        ' The port is bound as Int and the SSL flag as Bit; the server address and user name go in
        ' as NVarChar like the other strings.
        cmd.Parameters.Add("@SmtpServerPort", Data.SqlDbType.Int).Value = ent.SmtpServerPort
        cmd.Parameters.Add("@SmtpUseSsl", Data.SqlDbType.Bit).Value = ent.SmtpUseSsl
        cmd.Parameters.Add("@SmtpUsername", Data.SqlDbType.NVarChar).Value = ent.SmtpUsername.GetValueOrDbNull(255)
        multiCmd.MainCommand = cmd
        multiCmd.MainEntity = ent
        Return multiCmd
    End Function

End Class
End Namespace
