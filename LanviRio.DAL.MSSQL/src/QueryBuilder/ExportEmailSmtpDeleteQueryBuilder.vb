Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Namespace QueryBuilder

''' <summary>
''' Builds a parameterized DELETE for one SMTP e-mail export row, selected by its Id.
''' </summary>
Public Class ExportEmailSmtpDeleteQueryBuilder
    Inherits BaseQueryBuilder
    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub
    ''' <summary>
    ''' If no row matches, the command affects zero rows and raises no error.
    ''' </summary>
    Public Function GetDeleteQuery(ByVal id As Integer) As SqlCommand
        Dim cmd As New SqlCommand
        cmd.CommandText = "DELETE FROM tbl_export_email_smtp WHERE id=@id"
        cmd.Parameters.Add("@id", Data.SqlDbType.Int).Value = id
        Return cmd
    End Function

End Class
End Namespace
