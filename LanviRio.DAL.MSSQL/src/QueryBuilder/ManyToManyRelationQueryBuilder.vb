Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ManyToMany

Namespace QueryBuilder

    ''' <summary>
    ''' Builds batched SqlCommands that add or remove links between one A-side id and many B-side
    ''' records, in the link table described by ManyToManyDefinitionInfo; all table and column names
    ''' come from that definition and are written straight into the SQL text.
    ''' </summary>
    Public Class ManyToManyRelationQueryBuilder(Of EntityBaseA As EntityBase, EntityBaseB As EntityBase)

        ''' <summary>
        ''' Both query texts are composite format strings: {0} and {1} are replaced per row by
        ''' parameter names, so each row of a batch refers to its own pair of parameters.
        ''' </summary>
        Private ReadOnly QueryTextInsert As String
        Private ReadOnly QueryTextDelete As String

        ''' <summary>
        ''' Templates such as ColumnNameA &amp; "_{0}" give each row unique parameter names; with
        ''' ColumnNameA "TagId", row 2 becomes TagId_2.
        ''' </summary>
        Private ReadOnly ParameterColumnAName As String
        Private ReadOnly ParameterColumnBName As String

        Private _ManyToManyDefinitionInfo As ManyToManyDefinitionInfo

        Public ReadOnly Property ManyToManyDefinitionInfo As ManyToManyDefinitionInfo
            Get
                Return _ManyToManyDefinitionInfo
            End Get
        End Property

        Public Sub New(mappingInfo As ManyToManyDefinitionInfo)
            _ManyToManyDefinitionInfo = mappingInfo

            ' A row is inserted only when the pair is not already linked and both parent rows
            ' exist. Duplicates and links to missing parents are skipped without error instead of
            ' failing the batch.
            QueryTextInsert =
                "INSERT INTO " & ManyToManyDefinitionInfo.TableName &
                " (" & ManyToManyDefinitionInfo.ColumnNameA & "," & ManyToManyDefinitionInfo.ColumnNameB & ") " &
                " SELECT  @{0},@{1} " &
                " WHERE " &
                "(NOT EXISTS (SELECT * " &
                         "FROM  " & ManyToManyDefinitionInfo.TableName & " where  " &
                                 ManyToManyDefinitionInfo.ColumnNameA & "=@{0} and  " &
                                 ManyToManyDefinitionInfo.ColumnNameB & "=@{1}" &
                     ")) AND " &
                "(EXISTS (SELECT * " &
                         "FROM " & ManyToManyDefinitionInfo.ParentTableNameA & " where " &
                                   ManyToManyDefinitionInfo.ParentColumnNameA & "=@{0}" &
                     ")) AND " &
                "(EXISTS (SELECT * " &
                         "FROM " & ManyToManyDefinitionInfo.ParentTableNameB & " where " &
                                    ManyToManyDefinitionInfo.ParentColumnNameB & "=@{1}" &
                     "));"

            QueryTextDelete =
                "DELETE FROM " & ManyToManyDefinitionInfo.TableName & " WHERE " & ManyToManyDefinitionInfo.ColumnNameA & " = @{0} AND " & ManyToManyDefinitionInfo.ColumnNameB & " = @{1};"

            ' Parameter names are the same for insert and delete, so both builders index rows the
            ' same way.
            ParameterColumnAName = ManyToManyDefinitionInfo.ColumnNameA & "_{0}"
            ParameterColumnBName = ManyToManyDefinitionInfo.ColumnNameB & "_{0}"
        End Sub

        Public Function GetInsertOrUpdateQuery(EntityList As IEnumerable(Of EntityBaseB), EntityBase As EntityBaseA) As IEnumerable(Of Microsoft.Data.SqlClient.SqlCommand)
            Return GetInsertOrUpdateQuery(EntityList, EntityBase.GetId)
        End Function

        ''' <summary>
        ''' Returns one command holding one INSERT per non-null, saved entity, wrapped in a
        ''' one-element list. Nothing entries are skipped. The counter i only advances for appended
        ''' rows, so parameter suffixes stay contiguous. An IsNew entity throws before any command
        ''' is returned. An empty list gives a command with empty CommandText.
        ''' </summary>
        Public Function GetInsertOrUpdateQuery(EntityList As IEnumerable(Of EntityBaseB), EntityBaseId As Integer) As IEnumerable(Of Microsoft.Data.SqlClient.SqlCommand)
            Dim sbQueryText As New System.Text.StringBuilder
            Dim i As Integer
            Dim databaseCommand As New Microsoft.Data.SqlClient.SqlCommand
            For Each ent As EntityBaseB In EntityList
                If (ent IsNot Nothing) Then
                    If ent.IsNew Then
                        Throw New Exception("One of the list entities has ID = 0, make sure list entities are saved in the database")
                    Else
                        Dim targetColumnAName As String = String.Format(ParameterColumnAName, i)
                        Dim targetColumnBName As String = String.Format(ParameterColumnBName, i)

                        ' For i = 0 both placeholders are filled, so @{0} becomes @ColumnNameA_0
                        ' and @{1} becomes @ColumnNameB_0, matching the parameters added below.
                        sbQueryText.Append(String.Format(QueryTextInsert, targetColumnAName, targetColumnBName))
                        databaseCommand.Parameters.Add(targetColumnAName, Data.SqlDbType.Int).Value = EntityBaseId
                        databaseCommand.Parameters.Add(targetColumnBName, Data.SqlDbType.Int).Value = ent.GetId()
                        i += 1
                    End If
                End If
            Next
            databaseCommand.CommandText = sbQueryText.ToString
            Return New List(Of Microsoft.Data.SqlClient.SqlCommand) From {databaseCommand}
        End Function

        Public Function GetDeleteQuery(EntityList As IEnumerable(Of EntityBaseB), EntityBase As EntityBaseA) As IEnumerable(Of Microsoft.Data.SqlClient.SqlCommand)
            Return GetDeleteQuery(EntityList, EntityBase.GetId)
        End Function
        ''' <summary>
        ''' Unlike the insert builder, entries are not filtered: every element gets a DELETE
        ''' statement, so each must be non-null. Pairs that are not linked delete nothing.
        ''' </summary>
        Public Function GetDeleteQuery(EntityList As IEnumerable(Of EntityBaseB), EntityBaseId As Integer) As IEnumerable(Of Microsoft.Data.SqlClient.SqlCommand)
            Dim sbQueryText As New System.Text.StringBuilder
            Dim i As Integer
            Dim databaseCommand As New Microsoft.Data.SqlClient.SqlCommand
            For Each ent As EntityBaseB In EntityList
                Dim targetColumnAName As String = String.Format(ParameterColumnAName, i)
                Dim targetColumnBName As String = String.Format(ParameterColumnBName, i)

                sbQueryText.Append(String.Format(QueryTextDelete, targetColumnAName, targetColumnBName))
                databaseCommand.Parameters.Add(targetColumnAName, Data.SqlDbType.Int).Value = EntityBaseId
                databaseCommand.Parameters.Add(targetColumnBName, Data.SqlDbType.Int).Value = ent.GetId()
                i += 1
            Next
            databaseCommand.CommandText = sbQueryText.ToString
            Return New List(Of Microsoft.Data.SqlClient.SqlCommand) From {databaseCommand}
        End Function

    End Class

End Namespace
