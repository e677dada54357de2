Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Namespace QueryBuilder

''' <summary>
''' Builds a parameterized DELETE for one Excel table layout, selected by its Id.
''' </summary>
Public Class ExportExcelEntityTableDeleteQueryBuilder
    Inherits BaseQueryBuilder
    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub
    ''' <summary>
    ''' This command deletes only the table row; it issues nothing against
    ''' tbl_export_excel_entity_table_columns.
    ''' </summary>
    Public Function GetDeleteQuery(ByVal id As Integer) As SqlCommand
        Dim cmd As New SqlCommand
        cmd.CommandText = "DELETE FROM tbl_export_excel_entity_table WHERE id=@id"
        cmd.Parameters.Add("@id", Data.SqlDbType.Int).Value = id
        Return cmd
    End Function

End Class
End Namespace
