Imports Microsoft.Data.SqlClient
Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Tag

Namespace QueryBuilder
    Public Class TagInsertQueryBuilder
        Inherits BaseQueryBuilder

        Public Sub New(manifest As Domain.Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Inserts the tag and reads it back in one batch. SCOPE_IDENTITY() returns the identity
        ''' created in this scope, so the SELECT yields the new Id and the server-set Modified for
        ''' MainEntity. Only MainCommand is filled here.
        ''' </summary>
        Public Function GetInsertQuery(ent As Tag) As MultipleSQLCommand
            Dim multi As New MultipleSQLCommand
            Dim cmd = New SqlCommand()
            cmd.CommandText = "INSERT INTO tbl_tags (name,Modified) VALUES (@name,GETDATE());SELECT Id,Modified FROM tbl_tags WHERE Id=SCOPE_IDENTITY()"
            cmd.Parameters.Add("@name", Data.SqlDbType.NVarChar).Value = ent.Name.Limit(259)
            multi.MainEntity = ent
            multi.MainCommand = cmd
            Return multi
        End Function

    End Class
End Namespace
