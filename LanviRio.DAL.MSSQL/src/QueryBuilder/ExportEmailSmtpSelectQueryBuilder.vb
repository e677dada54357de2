Imports Microsoft.Data.SqlClient
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Namespace QueryBuilder
''' <summary>
''' Supplies read commands for SMTP e-mail export rows; both commands share one column list and one
''' sort.
''' </summary>
Public Class ExportEmailSmtpSelectQueryBuilder
    Inherits BaseQueryBuilder

    Public Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest)
    End Sub
    ''' <summary>
    ''' Both queries return these sixteen columns in this order from the single table with no join,
    ''' so editing the list changes every result set this class produces.
    ''' </summary>
    Private Const BASE_SELECT_SQL = "SELECT Id,Name,Description,Subject,HtmlBodyTemplatePath,TextBodyTemplatePath,FromDisplayName,FromEmailAddress,ToDisplayNameFieldId,ToEmailAddressFieldId,ToMailToType,SmtpServerAddress,SmtpServerPort,SmtpUseSsl,SmtpUsername,Modified FROM tbl_export_email_smtp"
    Private Const BASE_ORDER_SQL = "ORDER BY Name ASC"

    Public Function GetSelectQuery() As SqlCommand
        Dim cmd As New SqlCommand()
        cmd.CommandText = String.Format("{0} {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        Return cmd
    End Function

    Public Function GetSelectByIdQuery(ByVal id As Integer) As SqlCommand
        Dim cmd As New SqlCommand()
        cmd.CommandText = String.Format("{0} WHERE tbl_export_email_smtp.Id=@id {1}", BASE_SELECT_SQL, BASE_ORDER_SQL)
        cmd.Parameters.Add("@id", Data.SqlDbType.Int).Value = id
        Return cmd
    End Function

End Class
End Namespace
