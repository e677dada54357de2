Imports Microsoft.Data
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder

    ''' <summary>
    ''' Builds a scalar query that counts tbl_filters rows with the given id and Type 2000. The
    ''' result is 0 when no such filter exists and otherwise the number of rows found.
    ''' </summary>
    Public Class EntityFilterExistsQueryBuilder
        Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        Public Function GetExistsQuery(id As Integer) As SqlClient.SqlCommand
            Dim cmd = New SqlClient.SqlCommand With {
               .CommandText = "SELECT COUNT(id) FROM tbl_filters WHERE id=@id AND Type=2000 "
            }
            cmd.Parameters.Add("@id", SqlDbType.Int).Value = id
            Return cmd
        End Function

    End Class
End Namespace
