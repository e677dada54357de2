Imports Microsoft.Data
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder

    ''' <summary>
    ''' Base for SQL Server query builders; holds the manifest passed at construction and exposes it
    ''' read-only.
    ''' </summary>
    Public MustInherit Class BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            _Manifest = manifest
        End Sub

        Private _Manifest As IManifest
        Public ReadOnly Property Manifest As IManifest
            Get
                Return _Manifest
            End Get
        End Property

        Protected Function GetTableExistsQueryCommandText() As String
            Return "select case when exists((select * from information_schema.tables where table_name = @tableName)) then 1 else 0 end"
        End Function

    End Class
End Namespace
