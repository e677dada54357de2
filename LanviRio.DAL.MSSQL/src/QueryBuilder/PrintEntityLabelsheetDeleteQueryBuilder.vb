Imports Microsoft.Data

Namespace QueryBuilder
''' <summary>
''' Builds a DELETE that removes one label-sheet template by Id; an Id with no matching row deletes
''' nothing and raises no error.
''' </summary>
Public Class PrintEntityLabelsheetDeleteQueryBuilder
    Inherits BaseQueryBuilder
    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' The command carries no connection or transaction; the caller assigns them and executes it.
    ''' </summary>
    Public Function GetDeleteQuery(id As Integer) As SqlClient.SqlCommand
        'Eigeninitialisierung
        Dim cmd As New SqlClient.SqlCommand
        '################################

        'Obligatorisch
        'Commandtext aufbauen
        cmd.CommandText =
        "DELETE FROM tbl_print_entity_labelsheet WHERE id=@id"

        'Parameter anfügen
        cmd.Parameters.Add("@id", SqlDbType.Int).Value = id

        'Herausgeben
        Return cmd

    End Function

End Class
End Namespace
