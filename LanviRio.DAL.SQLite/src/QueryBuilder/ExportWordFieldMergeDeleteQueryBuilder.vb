Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class ExportWordFieldMergeDeleteQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Removes the row whose id matches. An unknown id affects zero rows and raises no error. The
    ''' id is bound as a parameter rather than spliced into the SQL text.
    ''' </summary>
    Public Function GetDeleteQuery(id As Integer) As SQLiteCommand
        Dim r As New SQLiteCommand
        r.CommandText = "DELETE FROM tbl_export_word_field_merge WHERE id=@id"
        r.Parameters.Add("@id", Data.DbType.Int32).Value = id
        Return r
    End Function

End Class
End Namespace
