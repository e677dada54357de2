Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

''' <summary>
''' Builds the delete command for a filter tree node, whether it is a folder or a filter.
''' </summary>
Public Class FilterTreeNodeDeleteQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Removes only the row with this id. The statement itself does nothing to rows whose parentId
    ''' points at it.
    ''' </summary>
    Public Function GetDeleteQuery(ByVal id As Integer) As SqlCommand
        Dim sql As New SqlCommand
        sql.CommandText = "DELETE FROM tbl_filters WHERE id=@id"
        sql.Parameters.Add("@id", System.Data.SqlDbType.Int).Value = id
        Return sql
    End Function

End Class

End Namespace
