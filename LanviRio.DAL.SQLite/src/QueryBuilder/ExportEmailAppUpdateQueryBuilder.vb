Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportEmailApp

Namespace QueryBuilder
    ''' <summary>
    ''' Builds the command that saves changes to an existing mail-program export setting.
    ''' </summary>
    Public Class ExportEmailAppUpdateQueryBuilder : Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Every column is rewritten from ent, not only the changed ones, and Modified is
        ''' restamped. No sub-commands are needed, because the setting has no child rows.
        ''' </summary>
        Public Function GetUpdateQuery(ent As ExportEmailApp) As MultipleSQLiteCommand
            Dim ct As MultipleSQLiteCommand = New MultipleSQLiteCommand()

            Dim cmd As SQLiteCommand = New SQLiteCommand()
            ' The SELECT after the UPDATE reads back the new Modified stamp. If no row has ent.Id,
            ' nothing is updated and no row is returned.
            cmd.CommandText = "UPDATE tbl_export_email_app SET " & "Name=@Name,Description=@Description,FieldId=@FieldId,MailToType=@MailToType,AddressType=@AddressType,Subject=@Subject,Body=@Body,AddressesPerEmail=@AddressesPerEmail,Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') " & "WHERE Id=@Id;" & "SELECT Id,Modified FROM tbl_export_email_app WHERE Id=@Id"

            cmd.Parameters.Add("@Id", System.Data.DbType.Int32).Value = ent.Id
            cmd.Parameters.Add("@Name", System.Data.DbType.String).Value = ent.Name.Limit(255)
            cmd.Parameters.Add("@Description", System.Data.DbType.String).Value = ent.Description.Limit(255)
            ' A Field of Nothing throws here before the command is built.
            cmd.Parameters.Add("@FieldId", System.Data.DbType.Int32).Value = ent.Field.Id
            cmd.Parameters.Add("@MailToType", System.Data.DbType.Int32).Value = ent.MailToType
            cmd.Parameters.Add("@AddressType", System.Data.DbType.Int32).Value = ent.AddressType
            cmd.Parameters.Add("@Subject", System.Data.DbType.String).Value = ent.Subject.Limit(255)
            cmd.Parameters.Add("@Body", System.Data.DbType.String).Value = ent.Body.Limit(255)
            cmd.Parameters.Add("@AddressesPerEmail", System.Data.DbType.Int32).Value = ent.AddressesPerEmail

            ct.MainCommand = cmd
            ct.MainEntity = ent

            Return ct
        End Function

    End Class
End Namespace
