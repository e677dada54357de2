Imports System.Data.SQLite
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
    ''' <summary>
    ''' Builds read commands for mail-server export settings.
    ''' </summary>
    Public Class ExportEmailSmtpSelectQueryBuilder : Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' The column order here matches the insert list, plus Id first and Modified last. Modified
        ''' is converted from stored UTC to local time and has no alias, so readers see it by
        ''' position.
        ''' </summary>
        Const BASE_SELECT_SQL = "SELECT Id,Name,Description,Subject,HtmlBodyTemplatePath,TextBodyTemplatePath,FromDisplayName,FromEmailAddress,ToDisplayNameFieldId,ToEmailAddressFieldId,ToMailToType,SmtpServerAddress,SmtpServerPort,SmtpUseSsl,SmtpUsername,strftime('%Y-%m-%d %H:%M:%f',Modified, 'localtime') " & "FROM tbl_export_email_smtp"
        Const BASE_ORDER_SQL = "ORDER BY Name COLLATE NOCASE ASC"

        ''' <summary>
        ''' Gets SQLiteCommand for selecting all records
        ''' </summary>
        Public Function GetSelectQuery() As SQLiteCommand
            Dim selectCmd As SQLiteCommand = New SQLiteCommand()
            ' Returns every mail-server setting sorted by name, ignoring case.
            selectCmd.CommandText = String.Format("{0} {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
            Return selectCmd
        End Function

        ''' <summary>
        ''' Gets SQLiteCommand with specific Id for selecting record
        ''' </summary>
        Public Function GetSelectByIdQuery(ByVal id As Integer) As SQLiteCommand
            Dim selectCmd As SQLiteCommand = New SQLiteCommand()
            ' The lookup matches on Id and yields at most one row, so the trailing ORDER BY
            ' changes nothing.
            selectCmd.CommandText = String.Format("{0} WHERE tbl_export_email_smtp.Id=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
            selectCmd.Parameters.Add("@id", System.Data.DbType.Int32).Value = id
            Return selectCmd
        End Function
    End Class
End Namespace
