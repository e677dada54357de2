Imports LanviRio.Domain.KeyValueSetting

Namespace Database
    ''' <summary>
    ''' Holds the e-mail export settings as plain auto-properties with no checks, so any checking of
    ''' these values happens in the code that reads or writes them.
    ''' </summary>
    Public Class SmtpExportKeyValueContainer
        Implements IKeyValueContainer

        Public Property Subject As String
        Public Property HtmlBodyPath As String
        Public Property PlainTextBodyPath As String
        Public Property FromDisplayName As String
        Public Property FromEmail As String
        Public Property ToDisplayFieldId As Integer
        Public Property ToEmailId As Integer
        Public Property ToType As Integer

        Public Property SmtpServerAddress As String
        ''' <summary>
        ''' A new instance starts on port 25, and every other property here starts at its type
        ''' default: Nothing, 0 or False.
        ''' </summary>
        Public Property SmtpServerPort As Integer = 25
        Public Property SmtpServerUseSsl As Boolean
        Public Property SmtpServerUsername As String
    End Class
End Namespace
