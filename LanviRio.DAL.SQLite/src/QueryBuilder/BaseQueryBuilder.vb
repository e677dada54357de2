Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite

Namespace QueryBuilder

    ''' <summary>
    ''' Shared base of the query builders; it only keeps the manifest passed to its constructor.
    ''' </summary>
    Public MustInherit Class BaseQueryBuilder

        Private _Manifest As IManifest

        Public Sub New(manifest As IManifest)
            _Manifest = manifest
        End Sub

        Public ReadOnly Property Manifest As IManifest
            Get
                Return _Manifest
            End Get
        End Property

        Protected Function GetTableExistsQueryCommandText() As String
            Return "SELECT count(*) FROM sqlite_master WHERE type='table' AND name=@tableName"
        End Function

    End Class

End Namespace
