Imports Microsoft.Data

Namespace QueryBuilder
''' <summary>
''' Builds a DELETE that removes one report template by Id; an Id with no matching row deletes
''' nothing and raises no error.
''' </summary>
Public Class PrintEntityReportDeleteQueryBuilder
    Inherits BaseQueryBuilder
    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Only the report row is targeted; this command issues no DELETE for
    ''' tbl_print_entity_report_columns.
    ''' </summary>
    Public Function GetDeleteQuery(ByVal id As Integer) As SqlClient.SqlCommand

        'Eigeninitialisierung
        Dim cmd As New SqlClient.SqlCommand
        '################################

        'Obligatorisch
        'Commandtext aufbauen
        cmd.CommandText =
        "DELETE FROM tbl_print_entity_report WHERE id=@id"

        'Parameter anfügen
        cmd.Parameters.Add("@id", SqlDbType.Int).Value = id

        'Herausgeben
        Return cmd

    End Function

End Class
End Namespace
