Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
    ''' <summary>
    ''' Builds the command that removes one Excel export table.
    ''' </summary>
    Public Class ExportExcelEntityTableDeleteQueryBuilder : Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        Public Function GetDeleteQuery(ByVal id As Integer) As SQLiteCommand
            Dim deleteCmd As SQLiteCommand = New SQLiteCommand()
            ' Only the row in tbl_export_excel_entity_table is targeted, and this command names no
            ' other table. An unknown id deletes nothing.
            deleteCmd.CommandText = "DELETE FROM tbl_export_excel_entity_table WHERE id=@id"
            deleteCmd.Parameters.Add("@id", System.Data.DbType.Int32).Value = id
            Return deleteCmd
        End Function
    End Class
End Namespace
