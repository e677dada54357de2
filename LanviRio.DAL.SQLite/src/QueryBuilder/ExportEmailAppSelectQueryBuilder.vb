Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
    ''' <summary>
    ''' Builds read commands for mail-program export settings.
    ''' </summary>
    Public Class ExportEmailAppSelectQueryBuilder : Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Modified is converted from the stored UTC value to local time. The last expression has
        ''' no alias, so readers see it by position.
        ''' </summary>
        Const BASE_SELECT_SQL = "SELECT Id,Name,Description,FieldId,MailToType,AddressType,Subject,Body,AddressesPerEmail,strftime('%Y-%m-%d %H:%M:%f',Modified, 'localtime') " & "FROM tbl_export_email_app"
        Const BASE_ORDER_SQL = "ORDER BY Name COLLATE NOCASE ASC"

        ''' <summary>
        ''' Gets SQLiteCommand for selecting all records
        ''' </summary>
        Public Function GetSelectQuery() As SQLiteCommand
            Dim selectCmd As SQLiteCommand = New SQLiteCommand()
            ' Returns every setting sorted by name, case-insensitively.
            selectCmd.CommandText = String.Format("{0} {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
            Return selectCmd
        End Function

        ''' <summary>
        ''' Gets SQLiteCommand with specific Id for selecting record
        ''' </summary>
        Public Function GetSelectByIdQuery(ByVal id As Integer) As SQLiteCommand
            Dim selectCmd As SQLiteCommand = New SQLiteCommand()
            ' The ORDER BY is kept for the shared string shape but has no effect on a lookup by
            ' Id, which returns at most one row.
            selectCmd.CommandText = String.Format("{0} WHERE tbl_export_email_app.Id=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
            selectCmd.Parameters.Add("@id", System.Data.DbType.Int32).Value = id
            Return selectCmd
        End Function
    End Class
End Namespace
