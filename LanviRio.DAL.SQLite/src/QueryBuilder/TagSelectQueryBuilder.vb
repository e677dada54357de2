Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite

Namespace QueryBuilder
    Public Class TagSelectQueryBuilder
        Inherits BaseQueryBuilder

        ''' <summary>
        ''' The third column is the stored UTC Modified converted to local time, with milliseconds;
        ''' it has no alias, so readers must take it by position.
        ''' </summary>
        Private Const BASE_SELECT_SQL As String = "SELECT Id,Name,strftime('%Y-%m-%d %H:%M:%f',Modified, 'localtime') FROM tbl_tags"
        ''' <summary>
        ''' NOCASE compares ignoring ASCII case, so "apple" sorts before "Banana" instead of after
        ''' it.
        ''' </summary>
        Private Const BASE_ORDER_SQL As String = "ORDER BY Name COLLATE NOCASE ASC"

        Public Sub New(ByVal manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        Public Function GetSelectQuery() As SQLiteCommand
            Dim returnValue As New SQLiteCommand
            returnValue.CommandText = String.Format("{0} {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)

            Return returnValue
        End Function

        Public Function GetSelectByIdQuery(ByVal id As Integer) As SQLiteCommand
            Dim returnCommand As New SQLiteCommand

            returnCommand.CommandText = String.Format("{0} WHERE Id=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
            ' The id is bound as a parameter rather than placed in the SQL text.
            returnCommand.Parameters.Add("@id", Data.DbType.Int32).Value = id

            Return returnCommand
        End Function

        Public Function GetSelectByEntityQuery(ByVal ent As EntityBase) As SQLiteCommand
            Dim returnCommand As New SQLiteCommand

            ' The mapping table name comes from the manifest and is placed directly into the text,
            ' while the entity id is bound; because the WHERE filters on the mapping table's
            ' EntityId, tags with no mapping row are dropped, so the LEFT JOIN returns only tags
            ' linked to the entity.
            returnCommand.CommandText = String.Format("{0} LEFT JOIN {2} ON tbl_tags.Id = {2}.TagId WHERE {2}.EntityId=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL, Manifest.EntityDefinition.DatabaseTableTagMapping.TableName)
            returnCommand.Parameters.Add("@id", Data.DbType.Int32).Value = ent.GetId

            Return returnCommand
        End Function
    End Class
End Namespace
