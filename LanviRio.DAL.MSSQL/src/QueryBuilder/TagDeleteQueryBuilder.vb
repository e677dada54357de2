Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
    Public Class TagDeleteQueryBuilder
        Inherits BaseQueryBuilder

        Public Sub New(manifest As Domain.Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Deletes one tag by primary key. An id that matches no row deletes nothing and raises no
        ''' error; rows in the mapping table are not touched.
        ''' </summary>
        Public Function GetDeleteQuery(id As Integer) As Microsoft.Data.SqlClient.SqlCommand
            Dim cmd = New SqlCommand()

            cmd.CommandText = "DELETE FROM tbl_tags WHERE id=@id"
            cmd.Parameters.Add("@id", Data.SqlDbType.Int).Value = id
            Return cmd
        End Function

    End Class
End Namespace
