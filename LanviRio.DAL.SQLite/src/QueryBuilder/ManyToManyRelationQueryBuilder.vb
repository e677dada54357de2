Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ManyToMany

Namespace QueryBuilder
''' <summary>
''' Builds batched commands that add or remove links between one A-side id and a list of B-side
''' entities. Table and column names come from the definition info and are joined straight into the
''' SQL text. Only the ids are bound as parameters.
''' </summary>
Public Class ManyToManyRelationQueryBuilder(Of EntityBaseA As EntityBase, EntityBaseB As EntityBase)
    ''' <summary>
    ''' Insert template in which {0} and {1} stand for parameter names. INSERT OR IGNORE skips a row
    ''' that breaks a uniqueness constraint. The WHERE EXISTS pair makes the SELECT yield no row, so
    ''' nothing is inserted, when either parent id is missing from its parent table.
    ''' </summary>
    Private ReadOnly QueryTextInsert As String
    ''' <summary>
    ''' Delete template using the same {0}/{1} placeholders, matching one link row on both columns
    ''' at once.
    ''' </summary>
    Private ReadOnly QueryTextDelete As String
    Private ReadOnly ParameterColumnAName As String
    Private ReadOnly ParameterColumnBName As String
    Private _ManyToManyDefinitionInfo As ManyToManyDefinitionInfo

    Public Sub New(mappingInfo As ManyToManyDefinitionInfo)
        ' This must be assigned first, because the template strings below read the
        ' ManyToManyDefinitionInfo property, which returns this field.
        _ManyToManyDefinitionInfo = mappingInfo

        'INSERT OR IGNORE INTO relation_example(employee_id, department_id)
        QueryTextInsert = "INSERT OR IGNORE INTO " + ManyToManyDefinitionInfo.TableName + " (" + ManyToManyDefinitionInfo.ColumnNameA + "," + ManyToManyDefinitionInfo.ColumnNameB + ") " _
                      & " SELECT  @{0},@{1} " _
                      & " WHERE (EXISTS (SELECT * FROM " + ManyToManyDefinitionInfo.ParentTableNameA + " where " + ManyToManyDefinitionInfo.ParentColumnNameA + "=@{0}))" _
                      & " AND (EXISTS (SELECT * FROM " + ManyToManyDefinitionInfo.ParentTableNameB + " where " + ManyToManyDefinitionInfo.ParentColumnNameB + "=@{1}));"

        'DELETE FROM relation_example WHERE employee_id = 1 AND department_id = 1;
        QueryTextDelete = "DELETE FROM " + ManyToManyDefinitionInfo.TableName _
                           & " WHERE " + ManyToManyDefinitionInfo.ColumnNameA + " = @{0}" _
                           & " AND " & ManyToManyDefinitionInfo.ColumnNameB & " = @{1};"


        ' These are per-statement parameter names, so each statement in a batch binds its own
        ' pair: with ColumnNameA employee_id and index 2, the template gives employee_id_2.
        ParameterColumnAName = ManyToManyDefinitionInfo.ColumnNameA & "_{0}"
        ParameterColumnBName = ManyToManyDefinitionInfo.ColumnNameB & "_{0}"
    End Sub

    Public ReadOnly Property ManyToManyDefinitionInfo As ManyToManyDefinitionInfo
        Get
            Return _ManyToManyDefinitionInfo
        End Get
    End Property

    ''' <summary>
    ''' Resolves the A-side id through GetId and delegates to the id overload.
    ''' </summary>
    Public Function GetInsertOrUpdateQuery(EntityList As IEnumerable(Of EntityBaseB), EntityBase As EntityBaseA) As IEnumerable(Of SQLiteCommand)
        Return GetInsertOrUpdateQuery(EntityList, EntityBase.GetId)
    End Function

    ''' <summary>
    ''' Appends one INSERT per entity into a single command and returns a one-item list. For B ids 5
    ''' and 7 and A-side id 1, the bound values are &lt;ColumnNameA&gt;_0=1,
    ''' &lt;ColumnNameB&gt;_0=5, &lt;ColumnNameA&gt;_1=1 and &lt;ColumnNameB&gt;_1=7. An empty list
    ''' yields one command with empty text.
    ''' </summary>
    Public Function GetInsertOrUpdateQuery(EntityList As IEnumerable(Of EntityBaseB), EntityBaseId As Integer) As IEnumerable(Of SQLiteCommand)
        Dim query As New Text.StringBuilder
        Dim i As Integer
        Dim Cmd As New SQLiteCommand
        For Each ent In EntityList
            ' Null entries are skipped without using up an index, so the indices stay contiguous.
            If ent Is Nothing Then Continue For
            ' The throw happens before the command is returned, so no partly built batch leaves
            ' this method.
            If ent.IsNew Then
                Throw New Exception("One of the list entities has ID = 0, make sure list entities are saved in the database")
            End If
            Dim keyA = String.Format(ParameterColumnAName, i)
            Dim keyB = String.Format(ParameterColumnBName, i)

            query.Append(String.Format(QueryTextInsert, keyA, keyB))
            Cmd.Parameters.Add(keyA, Data.DbType.Int32).Value = EntityBaseId
            Cmd.Parameters.Add(keyB, Data.DbType.Int32).Value = ent.GetId
            i += 1
        Next
        Cmd.CommandText = query.ToString
        Return New List(Of SQLiteCommand) From {Cmd}
    End Function

    Public Function GetDeleteQuery(EntityList As IEnumerable(Of EntityBaseB), EntityBase As EntityBaseA) As IEnumerable(Of SQLiteCommand)
        Return GetDeleteQuery(EntityList, EntityBase.GetId)
    End Function

    ''' <summary>
    ''' Uses the same batching as the insert path, with one DELETE per entity, but entries are used
    ''' as given, with no null or IsNew check.
    ''' </summary>
    Public Function GetDeleteQuery(EntityList As IEnumerable(Of EntityBaseB), EntityBaseId As Integer) As IEnumerable(Of SQLiteCommand)
        Dim query As New Text.StringBuilder
        Dim i As Integer
        Dim Cmd As New SQLiteCommand
        For Each ent In EntityList
            Dim keyA = String.Format(ParameterColumnAName, i)
            Dim keyB = String.Format(ParameterColumnBName, i)

            query.Append(String.Format(QueryTextDelete, keyA, keyB))
            Cmd.Parameters.Add(keyA, Data.DbType.Int32).Value = EntityBaseId
            Cmd.Parameters.Add(keyB, Data.DbType.Int32).Value = ent.GetId
            i += 1
        Next
        Cmd.CommandText = query.ToString
        Return New List(Of SQLiteCommand) From {Cmd}
    End Function

End Class
End Namespace
