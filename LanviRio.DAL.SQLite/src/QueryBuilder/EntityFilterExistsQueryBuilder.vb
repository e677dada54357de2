Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite

Namespace QueryBuilder
    Public Class EntityFilterExistsQueryBuilder
        Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Returns a command without a connection. Run as a scalar, a count above 0 means a filter
        ''' with this id and Type 2000 exists.
        ''' </summary>
        Public Function GetExistsQuery(id As Integer) As SQLiteCommand
            Dim result = New SQLiteCommand() With {
                .CommandText = "SELECT COUNT(id) FROM tbl_filters WHERE id=@id AND Type=2000 "
            }
            result.Parameters.Add("@id", DbType.Int32).Value = id

            Return result
        End Function

    End Class

End Namespace
