Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity

Namespace QueryBuilder
    ''' <summary>
    ''' Builds SqlCommand objects that read tags; each call returns a new command holding only its
    ''' text and parameters, with no connection attached.
    ''' </summary>
    Public Class TagSelectQueryBuilder
        Inherits BaseQueryBuilder

        ''' <summary>
        ''' Shared column list. Callers read Id, Name and Modified in this order from every query of
        ''' this builder.
        ''' </summary>
        Const BASE_SELECT_SQL As String = "SELECT Id,Name,Modified FROM tbl_tags"
        ''' <summary>
        ''' Placed after any WHERE clause, so each query returns tags sorted by name ascending.
        ''' </summary>
        Const BASE_ORDER_SQL As String = "ORDER BY Name ASC"
        Public Sub New(manifest As Domain.Manifest.IManifest)
            MyBase.New(manifest)
        End Sub

        Public Function GetSelectQuery() As SqlCommand
            Dim cmd = New SqlCommand()
            ' No parameters are set; returns every tag, sorted by name.
            cmd.CommandText = String.Format("{0} {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
            Return cmd
        End Function

        Public Function GetSelectByIdQuery(id As Integer) As SqlCommand
            Dim cmd = New SqlCommand()
            cmd.CommandText = String.Format("{0} WHERE Id=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
            ' The id is bound as an Int parameter rather than formatted into the SQL text.
            cmd.Parameters.Add("@id", Data.SqlDbType.Int).Value = id
            Return cmd
        End Function

        Public Function GetSelectByEntityQuery(ent As Domain.Entity.EntityBase) As SqlCommand
            Dim cmd = New SqlCommand()
            ' Placeholder {2} inserts the manifest's mapping table name three times. Because WHERE
            ' filters on that table's EntityId, tags without a matching mapping row are dropped.
            cmd.CommandText = String.Format("{0} LEFT JOIN {2} ON tbl_tags.Id = {2}.TagId WHERE {2}.EntityId=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL, Manifest.EntityDefinition.DatabaseTableTagMapping.TableName)
            ' @id here holds the entity's id from GetId, not a tag id.
            cmd.Parameters.Add("@id", Data.SqlDbType.Int).Value = ent.GetId
            Return cmd
        End Function

    End Class
End Namespace
