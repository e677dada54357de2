Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportEmailApp

Namespace QueryBuilder

''' <summary>
''' Builds the UPDATE for an existing e-mail application export and returns it inside a
''' MultipleSQLCommand together with the entity.
''' </summary>
Public Class ExportEmailAppUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' The Id comes from casting ent to StaticEntityBase, which throws InvalidCastException if ent
    ''' does not derive from it. Field must also be non-Nothing.
    ''' </summary>
    Public Function GetUpdateQuery(ByVal ent As ExportEmailApp) As MultipleSQLCommand
        Dim multiCmd As New MultipleSQLCommand()
        Dim cmd As New SqlCommand()
        ' Every column is overwritten, so the entity must carry all of its values, not only the
        ' changed ones. The trailing SELECT returns the Id and the new Modified value, or no row
        ' when @Id matches nothing.
        cmd.CommandText = "UPDATE tbl_export_email_app SET Name=@Name,Description=@Description,FieldId=@FieldId,MailToType=@MailToType,AddressType=@AddressType,Subject=@Subject,Body=@Body,AddressesPerEmail=@AddressesPerEmail,Modified=GETDATE() WHERE Id=@Id;SELECT Id,Modified FROM tbl_export_email_app WHERE Id=@Id"
        cmd.Parameters.Add("@Id", Data.SqlDbType.Int).Value = DirectCast(ent, LanviRio.Domain.Entity.StaticEntityBase).Id
        cmd.Parameters.Add("@Name", Data.SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        cmd.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        cmd.Parameters.Add("@FieldId", Data.SqlDbType.Int).Value = ent.Field.Id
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
