Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportCsv

Namespace QueryBuilder

''' <summary>
''' Turns a CSV table layout into one UPDATE for its own row plus separate commands that replace
''' every one of its column rows.
''' </summary>
Public Class ExportCsvEntityTableUpdateQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub

    ''' <summary>
    ''' Builds the main UPDATE and attaches the column delete and insert commands. All three take
    ''' the table Id from the same cast, so they address one layout. The cast to StaticEntityBase
    ''' throws InvalidCastException if ent does not derive from it.
    ''' </summary>
    Public Function GetUpdateQuery(ByVal ent As ExportCsvEntityTable) As MultipleSQLCommand
        Dim multiCmd As New MultipleSQLCommand()
        Dim mainCmd As New SqlCommand()
        ' The trailing SELECT reads back the Id and the fresh Modified value set by GETDATE(). If
        ' no row has @Id, the UPDATE changes nothing and the SELECT returns no rows.
        mainCmd.CommandText = "UPDATE tbl_export_csv_entity_table SET Name=@Name,Description=@Description,AddHeaders=@AddHeaders,Delimiter=@Delimiter,EnclosingChar=@EnclosingChar,SortOrder=@SortOrder,SortField=@SortField,DynamicColumns=@DynamicColumns,Modified=GETDATE() WHERE Id=@Id;SELECT Id,Modified FROM tbl_export_csv_entity_table WHERE Id=@Id"
        mainCmd.Parameters.Add("@Id", Data.SqlDbType.Int).Value = DirectCast(ent, LanviRio.Domain.Entity.StaticEntityBase).Id
        mainCmd.Parameters.Add("@Name", Data.SqlDbType.NVarChar).Value = ent.Name.GetValueOrDbNull(255)
        mainCmd.Parameters.Add("@Description", Data.SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(255)
        mainCmd.Parameters.Add("@AddHeaders", Data.SqlDbType.Bit).Value = ent.AddHeader
        mainCmd.Parameters.Add("@Delimiter", Data.SqlDbType.Char).Value = ent.Delimiter
        mainCmd.Parameters.Add("@EnclosingChar", Data.SqlDbType.Char).Value = ent.EnclosingChar
        mainCmd.Parameters.Add("@SortOrder", Data.SqlDbType.Int).Value = ent.SortOrder
        ' SortField must be set, because a Nothing SortField throws here before any command is
        ' returned.
        mainCmd.Parameters.Add("@SortField", Data.SqlDbType.Int).Value = ent.SortField.Id
        mainCmd.Parameters.Add("@DynamicColumns", Data.SqlDbType.Bit).Value = ent.DynamicColumns

        ' The delete has to run before the inserts: it filters only by TableId, so run afterwards
        ' it would also remove the rows just inserted. Reinserted columns get new identity Ids
        ' rather than keeping their old ones.
        multiCmd.MainCommand = mainCmd
        multiCmd.MainEntity = ent
        ' firstly we need to delete all COLUMNS 
        multiCmd.SubCommands = GetColumnDeleteQueries(DirectCast(ent, LanviRio.Domain.Entity.StaticEntityBase).Id)
        ' then reinsert them
        multiCmd.SubCommandsReturnsId = GetColumnInsertQueries(ent.Columns, DirectCast(ent, LanviRio.Domain.Entity.StaticEntityBase).Id)

        Return multiCmd
    End Function

    ''' <summary>
    ''' Returns a one-item list holding a single DELETE that removes every column row of the table,
    ''' whatever columns the entity now holds.
    ''' </summary>
    Private Function GetColumnDeleteQueries(ByVal tableId As Integer) As List(Of SqlCommand)
        Dim result As New List(Of SqlCommand)
        Dim sqlCommand As New SqlCommand()
        sqlCommand.CommandText = "DELETE FROM tbl_export_csv_entity_table_columns WHERE TableId=@id;"
        sqlCommand.Parameters.Add("@id", Data.SqlDbType.Int).Value = tableId
        result.Add(sqlCommand)
        Return result
    End Function

    ''' <summary>
    ''' Builds one INSERT per column, in the order the sequence is enumerated. For example, three
    ''' columns give three commands, all with TableId set to tableId. An empty sequence gives an
    ''' empty list, so an update then leaves the layout with no columns. Each row stores its own
    ''' [Order] value.
    ''' </summary>
    Public Function GetColumnInsertQueries(ByVal columns As IEnumerable(Of ExportCsvEntityTableColumn), ByVal tableId As Integer) As List(Of SqlCommand)
        Dim result As New List(Of SqlCommand)
        Dim i As Integer = 0
        For Each col In columns
            Dim sqlCommand As New SqlCommand()
            ' SCOPE_IDENTITY() limits the read-back to the identity created by this INSERT, so the
            ' new column Id and its Modified value are returned.
            sqlCommand.CommandText = "INSERT INTO tbl_export_csv_entity_table_columns (TableId,FieldId,CustomHeaderText,[Order],modified) VALUES (@TableId,@FieldId,@CustomHeaderText,@Order,GETDATE());SELECT Id,Modified FROM tbl_export_csv_entity_table_columns WHERE Id=SCOPE_IDENTITY()"
            sqlCommand.Parameters.Add("@TableId", Data.SqlDbType.Int).Value = tableId
            sqlCommand.Parameters.Add("@FieldId", Data.SqlDbType.Int).Value = col.Field.Id
            sqlCommand.Parameters.Add("@CustomHeaderText", Data.SqlDbType.NVarChar).Value = col.CustomHeaderText.GetValueOrDbNull(255)
            sqlCommand.Parameters.Add("@Order", Data.SqlDbType.Int).Value = col.Order
            result.Add(sqlCommand)
            i += 1
        Next
        Return result
    End Function

End Class

End Namespace
