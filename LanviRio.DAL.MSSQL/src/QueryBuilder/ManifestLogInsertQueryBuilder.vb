Imports Microsoft.Data
Imports LanviRio.Common

Namespace QueryBuilder
''' <summary>
''' Builds one batch that logs the raw manifest text with the application version, returns the new
''' row's Id and Inserted time, and then trims the log to the ten rows with the highest Ids. The
''' SELECT sits before the DELETE, so it forms the first result set and the new row is read before
''' any row is removed.
''' </summary>
Public Class ManifestLogInsertQueryBuilder
    Inherits BaseQueryBuilder
    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest)
        MyBase.New(manifest)
    End Sub

    Public Function GetInsertQuery() As SqlClient.SqlCommand
        'Eigeninitialisierung
        Dim cmd As New SqlClient.SqlCommand
        '################################

        'Obligatorisch
        'Commandtext aufbauen
        cmd.CommandText = "
INSERT INTO tbl_manifest_log (Manifest,AppVersion,Inserted) VALUES (@manifest,@appversion,GETDATE());
SELECT Id,Inserted FROM tbl_manifest_log WHERE Id=SCOPE_IDENTITY();
DELETE FROM 
       tbl_manifest_log       
WHERE
     id NOT IN (
                SELECT TOP 10
                      id      
                FROM
                    tbl_manifest_log    
                ORDER BY
                      Id DESC     
                );"

        'Parameter anfügen
        cmd.Parameters.Add("@appversion", SqlDbType.NVarChar).Value = My.Application.Info.Version.ToString.Limit(50)
        cmd.Parameters.Add("@manifest", SqlDbType.NVarChar).Value = Manifest.ManifestRawContents

        'Herausgeben
        Return cmd

    End Function

End Class
End Namespace
