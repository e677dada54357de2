Imports Microsoft.Data.SqlClient
Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Tag

Namespace QueryBuilder
    Public Class TagUpdateQueryBuilder
        Inherits BaseQueryBuilder

        Public Sub New(manifest As Domain.Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Modified comes from the server clock through GETDATE(), and the trailing SELECT returns
        ''' Id and Modified so the entity can take the new date. If no row has the id, nothing is
        ''' updated and the SELECT returns no row.
        ''' </summary>
        Public Function GetUpdateQuery(ent As Tag) As MultipleSQLCommand
            Dim multi As New MultipleSQLCommand
            Dim cmd = New SqlCommand()
            cmd.CommandText = "UPDATE tbl_tags SET name=@name,Modified=GETDATE() WHERE Id=@id;SELECT Id,Modified FROM tbl_tags WHERE Id=@id"
            cmd.Parameters.Add("@id", Data.SqlDbType.Int).Value = ent.Id
            cmd.Parameters.Add("@name", Data.SqlDbType.NVarChar).Value = ent.Name.Limit(259)
            multi.MainEntity = ent
            multi.MainCommand = cmd
            Return multi
        End Function

    End Class
End Namespace
