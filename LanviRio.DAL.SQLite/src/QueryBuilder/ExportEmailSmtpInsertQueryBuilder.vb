Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportEmailSmtp

Namespace QueryBuilder
    ''' <summary>
    ''' Builds the command that saves a new mail-server export setting as a single row.
    ''' </summary>
    Public Class ExportEmailSmtpInsertQueryBuilder : Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' The command inserts the row and returns its new Id and UTC Modified stamp through the
        ''' trailing SELECT. Ent is attached as MainEntity and no sub-commands are added.
        ''' </summary>
        Public Function GetInsertQuery(ent As ExportEmailSmtp) As MultipleSQLiteCommand
            Dim ct As MultipleSQLiteCommand = New MultipleSQLiteCommand()

            Dim cmd As SQLiteCommand = New SQLiteCommand()
            ' The SELECT must run on the same connection right after the INSERT for
            ' last_insert_rowid() to point at this row.
            cmd.CommandText = "INSERT INTO tbl_export_email_smtp " & "(Name,Description,Subject,HtmlBodyTemplatePath,TextBodyTemplatePath,FromDisplayName,FromEmailAddress,ToDisplayNameFieldId,ToEmailAddressFieldId,ToMailToType,SmtpServerAddress,SmtpServerPort,SmtpUseSsl,SmtpUsername,Modified) " & "VALUES (@Name,@Description,@Subject,@HtmlBodyTemplatePath,@TextBodyTemplatePath,@FromDisplayName,@FromEmailAddress,@ToDisplayNameFieldId,@ToEmailAddressFieldId,@ToMailToType,@SmtpServerAddress,@SmtpServerPort,@SmtpUseSsl,@SmtpUsername,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));" & "SELECT Id,Modified FROM tbl_export_email_smtp WHERE Id=last_insert_rowid()"

            cmd.Parameters.Add("@Name", System.Data.DbType.String).Value = ent.Name.Limit(255)
            cmd.Parameters.Add("@Description", System.Data.DbType.String).Value = ent.Description.Limit(255)
            cmd.Parameters.Add("@Subject", System.Data.DbType.String).Value = ent.Subject.Limit(255)
            ' Both template paths go through Limit(255) like the other text, so longer paths are
            ' subject to that limit before they are stored.
            cmd.Parameters.Add("@HtmlBodyTemplatePath", System.Data.DbType.String).Value = ent.HtmlBodyTemplatePath.Limit(255)
            cmd.Parameters.Add("@TextBodyTemplatePath", System.Data.DbType.String).Value = ent.TextBodyTemplatePath.Limit(255)
            cmd.Parameters.Add("@FromDisplayName", System.Data.DbType.String).Value = ent.FromDisplayName.Limit(255)
            cmd.Parameters.Add("@FromEmailAddress", System.Data.DbType.String).Value = ent.FromEmailAddress.Limit(255)
            ' The recipient name and address are stored as field Ids, and either property being
            ' Nothing throws here.
            cmd.Parameters.Add("@ToDisplayNameFieldId", System.Data.DbType.Int32).Value = ent.ToDisplayName.Id
            cmd.Parameters.Add("@ToEmailAddressFieldId", System.Data.DbType.Int32).Value = ent.ToEmailAddressField.Id
            cmd.Parameters.Add("@ToMailToType", System.Data.DbType.Int32).Value = ent.ToMailToType
            cmd.Parameters.Add("@SmtpServerAddress", System.Data.DbType.String).Value = ent.SmtpServerAddress.Limit(255)
            ' Port and the SSL flag are bound unchanged, with no range check on the port.
            cmd.Parameters.Add("@SmtpServerPort", System.Data.DbType.Int32).Value = ent.SmtpServerPort
            cmd.Parameters.Add("@SmtpUseSsl", System.Data.DbType.Boolean).Value = ent.SmtpUseSsl
            ' The username is the last server value written, and no password column appears among
            ' the inserted values.
            cmd.Parameters.Add("@SmtpUsername", System.Data.DbType.String).Value = ent.SmtpUsername.Limit(255)

            ct.MainCommand = cmd
            ct.MainEntity = ent

            Return ct
        End Function

    End Class
End Namespace
