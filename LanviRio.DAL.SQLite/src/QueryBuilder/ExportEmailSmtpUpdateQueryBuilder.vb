Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportEmailSmtp

Namespace QueryBuilder
    ''' <summary>
    ''' Builds the command that saves changes to an existing mail-server export setting.
    ''' </summary>
    Public Class ExportEmailSmtpUpdateQueryBuilder : Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' All fourteen settings are overwritten from ent and Modified is restamped in UTC. The
        ''' trailing SELECT hands back Id and Modified, and no sub-commands are attached.
        ''' </summary>
        Public Function GetUpdateQuery(ent As ExportEmailSmtp) As MultipleSQLiteCommand
            Dim ct As MultipleSQLiteCommand = New MultipleSQLiteCommand()

            Dim cmd As SQLiteCommand = New SQLiteCommand()
            ' When no row has ent.Id, the UPDATE affects nothing and the SELECT returns an empty
            ' result.
            cmd.CommandText = "UPDATE tbl_export_email_smtp SET " & "Name=@Name,Description=@Description,Subject=@Subject,HtmlBodyTemplatePath=@HtmlBodyTemplatePath,TextBodyTemplatePath=@TextBodyTemplatePath,FromDisplayName=@FromDisplayName,FromEmailAddress=@FromEmailAddress,ToDisplayNameFieldId=@ToDisplayNameFieldId,ToEmailAddressFieldId=@ToEmailAddressFieldId,ToMailToType=@ToMailToType,SmtpServerAddress=@SmtpServerAddress,SmtpServerPort=@SmtpServerPort,SmtpUseSsl=@SmtpUseSsl,SmtpUsername=@SmtpUsername,Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') " & "WHERE Id=@Id;" & "SELECT Id,Modified FROM tbl_export_email_smtp WHERE Id=@Id"

            cmd.Parameters.Add("@Id", System.Data.DbType.Int32).Value = ent.Id
            cmd.Parameters.Add("@Name", System.Data.DbType.String).Value = ent.Name.Limit(255)
            cmd.Parameters.Add("@Description", System.Data.DbType.String).Value = ent.Description.Limit(255)
            cmd.Parameters.Add("@Subject", System.Data.DbType.String).Value = ent.Subject.Limit(255)
            cmd.Parameters.Add("@HtmlBodyTemplatePath", System.Data.DbType.String).Value = ent.HtmlBodyTemplatePath.Limit(255)
            cmd.Parameters.Add("@TextBodyTemplatePath", System.Data.DbType.String).Value = ent.TextBodyTemplatePath.Limit(255)
            cmd.Parameters.Add("@FromDisplayName", System.Data.DbType.String).Value = ent.FromDisplayName.Limit(255)
            cmd.Parameters.Add("@FromEmailAddress", System.Data.DbType.String).Value = ent.FromEmailAddress.Limit(255)
            ' ToDisplayName and ToEmailAddressField must both be set, or these lines throw before
            ' the command is returned.
            cmd.Parameters.Add("@ToDisplayNameFieldId", System.Data.DbType.Int32).Value = ent.ToDisplayName.Id
            cmd.Parameters.Add("@ToEmailAddressFieldId", System.Data.DbType.Int32).Value = ent.ToEmailAddressField.Id
            cmd.Parameters.Add("@ToMailToType", System.Data.DbType.Int32).Value = ent.ToMailToType
            cmd.Parameters.Add("@SmtpServerAddress", System.Data.DbType.String).Value = ent.SmtpServerAddress.Limit(255)
            cmd.Parameters.Add("@SmtpServerPort", System.Data.DbType.Int32).Value = ent.SmtpServerPort
            cmd.Parameters.Add("@SmtpUseSsl", System.Data.DbType.Boolean).Value = ent.SmtpUseSsl
            ' As in the insert, the username is the last credential value written, and no password
            ' column is updated.
            cmd.Parameters.Add("@SmtpUsername", System.Data.DbType.String).Value = ent.SmtpUsername.Limit(255)

            ct.MainCommand = cmd
            ct.MainEntity = ent

            Return ct
        End Function

    End Class
End Namespace
