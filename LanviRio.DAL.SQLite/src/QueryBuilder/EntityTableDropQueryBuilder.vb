Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite

Namespace QueryBuilder
    ''' <summary>
    ''' Builds the DROP TABLE command for the table named in the entity type's EntityAttribute.
    ''' </summary>
    Public Class EntityTableDropQueryBuilder
        Inherits EntityBaseQueryBuilder

        Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
            MyBase.New(manifest, entityType)
        End Sub

        Public Function GetDropTableQuery() As SQLiteCommand
            Dim command As New SQLiteCommand() With {
            .CommandText = GetDynamicEntityTableDropQuery()
        }
            Return command
        End Function

        ''' <summary>
        ''' The statement has no IF EXISTS, so SQLite reports an error when the table is absent.
        ''' </summary>
        Private Function GetDynamicEntityTableDropQuery() As String
            Dim tableName As String = GetDynamicEntityTableName()
            Return String.Format("DROP TABLE {0}", tableName)
        End Function
    End Class
End Namespace
