Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite

Namespace QueryBuilder
    ''' <summary>
    ''' Builds commands that inspect the entity's table: its column list, its foreign keys, and
    ''' whether the table exists.
    ''' </summary>
    Public Class EntityTableSchemeQueryBuilder
        Inherits EntityBaseQueryBuilder

        Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type)
            MyBase.New(manifest, entityType)
        End Sub

        Public Function GetTableSchemeQuery() As SQLiteCommand
            Dim command As New SQLiteCommand() With {
                .CommandText = GetDynamicEntityTableSchemeQuery()
            }
            Return command
        End Function

        Public Function GetTableFKSchemeQuery() As SQLiteCommand
            Dim command As New SQLiteCommand() With {
                .CommandText = GetDynamicEntityTableFKSchemeQuery()
            }
            Return command
        End Function

        Public Function GetTableExistsQuery() As SQLiteCommand
            Dim command As New SQLiteCommand() With {
                .CommandText = GetTableExistsQueryCommandText()
            }

            Dim tableName As String = GetDynamicEntityTableName()
            command.Parameters.Add("@tableName", DbType.String).Value = tableName

            Return command
        End Function

        Private Function GetDynamicEntityTableSchemeQuery() As String
            Dim tableName As String = GetDynamicEntityTableName()
            Return String.Format("PRAGMA table_info({0})", tableName)
        End Function

        Private Function GetDynamicEntityTableFKSchemeQuery() As String
            Dim tableName As String = GetDynamicEntityTableName()
            Return String.Format("PRAGMA foreign_key_list({0})", tableName)
        End Function

    End Class
End Namespace
