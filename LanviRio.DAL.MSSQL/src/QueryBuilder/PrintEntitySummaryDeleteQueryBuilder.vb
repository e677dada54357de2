Imports LanviRio.DAL.Contract
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
''' <summary>
''' Builds the command that deletes one stored summary printout by id. It targets only
''' tbl_print_entity_summary, and an id that matches nothing deletes zero rows without error.
''' </summary>
Public Class PrintEntitySummaryDeleteQueryBuilder
    Inherits BaseQueryBuilder

#Region "Routines"

    Sub New(manifest As IManifest)
        MyBase.New(manifest)
    End Sub

#End Region

#Region "Methods"

    Function GetDeleteQuery(id As Integer) As SqlCommand

        Dim sqlCommand = New SqlCommand
        sqlCommand.CommandText = "DELETE FROM tbl_print_entity_summary WHERE id=@id"
        sqlCommand.Parameters.Add("@id", SqlDbType.Int).Value = id

        Return sqlCommand

    End Function

#End Region

End Class
End Namespace
