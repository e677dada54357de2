Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder

''' <summary>
''' Builds the delete command for a Word field-merge template row.
''' </summary>
Public Class ExportWordFieldMergeDeleteQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Removes only the row with this id. An id that matches no row deletes nothing and raises no
    ''' error.
    ''' </summary>
    Public Function GetDeleteQuery(ByVal id As Integer) As SqlCommand
        Dim sql As New SqlCommand
        sql.CommandText = "DELETE FROM tbl_export_word_field_merge WHERE id=@id"
        sql.Parameters.Add("@id", System.Data.SqlDbType.Int).Value = id
        Return sql
    End Function

End Class

End Namespace
