Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportEmailApp

Namespace QueryBuilder
    ''' <summary>
    ''' Builds the command that saves a new mail-program export setting as a single row, with no
    ''' sub-commands.
    ''' </summary>
    Public Class ExportEmailAppInsertQueryBuilder : Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' The trailing SELECT returns the new Id and its UTC Modified stamp for the caller to put
        ''' back on ent, which is attached as MainEntity.
        ''' </summary>
        Public Function GetInsertQuery(ent As ExportEmailApp) As MultipleSQLiteCommand
            Dim ct As MultipleSQLiteCommand = New MultipleSQLiteCommand()

            Dim cmd As SQLiteCommand = New SQLiteCommand()
            ' last_insert_rowid() depends on the SELECT running on the same connection directly
            ' after the INSERT.
            cmd.CommandText = "INSERT INTO tbl_export_email_app " & "(Name,Description,FieldId,MailToType,AddressType,Subject,Body,AddressesPerEmail,Modified) " & "VALUES (@Name,@Description,@FieldId,@MailToType,@AddressType,@Subject,@Body,@AddressesPerEmail,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));" & "SELECT Id,Modified FROM tbl_export_email_app WHERE Id=last_insert_rowid()"

            cmd.Parameters.Add("@Name", System.Data.DbType.String).Value = ent.Name.Limit(255)
            cmd.Parameters.Add("@Description", System.Data.DbType.String).Value = ent.Description.Limit(255)
            ' Only the Id of the address field is stored, and a Field of Nothing throws here.
            cmd.Parameters.Add("@FieldId", System.Data.DbType.Int32).Value = ent.Field.Id
            cmd.Parameters.Add("@MailToType", System.Data.DbType.Int32).Value = ent.MailToType
            cmd.Parameters.Add("@AddressType", System.Data.DbType.Int32).Value = ent.AddressType
            cmd.Parameters.Add("@Subject", System.Data.DbType.String).Value = ent.Subject.Limit(255)
            ' Body is cut through Limit(255) like the short fields, so any longer text is subject
            ' to that limit.
            cmd.Parameters.Add("@Body", System.Data.DbType.String).Value = ent.Body.Limit(255)
            cmd.Parameters.Add("@AddressesPerEmail", System.Data.DbType.Int32).Value = ent.AddressesPerEmail

            ct.MainCommand = cmd
            ct.MainEntity = ent

            Return ct
        End Function

    End Class
End Namespace
