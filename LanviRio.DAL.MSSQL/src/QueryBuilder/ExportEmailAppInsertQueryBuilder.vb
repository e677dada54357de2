Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportEmailApp

Namespace QueryBuilder

''' <summary>
''' Builds the INSERT for an e-mail application export definition and returns it together with the
''' entity it came from.
''' </summary>
Public Class ExportEmailAppInsertQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Only MainCommand and MainEntity are set on the result; no sub-commands are added for this
    ''' definition.
    ''' </summary>
    Public Function GetInsertQuery(ByVal ent As ExportEmailApp) As MultipleSQLCommand
        Dim multiCmd As New MultipleSQLCommand()
        Dim cmd As New SqlCommand()
        ' The trailing SELECT uses SCOPE_IDENTITY() to return the new row's Id and the Modified
        ' value GETDATE() wrote in this same insert.
        cmd.CommandText = "INSERT INTO tbl_export_email_app (Name,Description,FieldId,MailToType,AddressType,Subject,Body,AddressesPerEmail,Modified) VALUES (@Name,@Description,@FieldId,@MailToType,@AddressType,@Subject,@Body,@AddressesPerEmail,GETDATE());SELECT Id,Modified FROM tbl_export_email_app WHERE Id=SCOPE_IDENTITY()"
        cmd.Parameters.Add("@Name", Data.SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        cmd.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        ' Field must be set, or reading .Id throws NullReferenceException before the command is
        ' returned.
        cmd.Parameters.Add("@FieldId", Data.SqlDbType.Int).Value = ent.Field.Id
        ' MailToType and AddressType are bound as Int, so they are stored as integer values.
        cmd.Parameters.Add("@MailToType", Data.SqlDbType.Int).Value = ent.MailToType
        cmd.Parameters.Add("@AddressType", Data.SqlDbType.Int).Value = ent.AddressType
        cmd.Parameters.Add("@Subject", Data.SqlDbType.NVarChar).Value = ent.Subject.GetValueOrDbNull(255)
        cmd.Parameters.Add("@Body", Data.SqlDbType.NVarChar).Value = ent.Body.GetValueOrDbNull(255)
        cmd.Parameters.Add("@AddressesPerEmail", Data.SqlDbType.Int).Value = ent.AddressesPerEmail
        multiCmd.MainCommand = cmd
        multiCmd.MainEntity = ent
        Return multiCmd
    End Function

End Class
End Namespace
