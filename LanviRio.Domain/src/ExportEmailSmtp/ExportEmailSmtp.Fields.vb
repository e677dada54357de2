Imports LanviRio.Domain.FieldDefinition

Namespace ExportEmailSmtp
    Partial Public Class ExportEmailSmtp

        ''' <summary>
        ''' Recipient line of the To address; the value is what tbl_export_email_smtp stores and the
        ''' index of the designer's address type list.
        ''' </summary>
        Public Enum EmailAddressTypeEnum
            ToEmail = 0
            CcEmail = 1
            BccEmail = 2
        End Enum

        Private _name As String
        Private _description As String
        Private _subject As String
        Private _htmlBodyTemplatePath As String
        Private _textBodyTemplatePath As String
        Private _fromDisplayName As String
        Private _fromEmailAddress As String
        Private _toDisplayName As IBaseFieldDefinition
        Private _toEmailAddressField As IBaseFieldDefinition
        Private _toMailToType As EmailAddressTypeEnum
        Private _smtpServerAddress As String
        Private _smtpServerPort As Integer
        Private _smtpUseSsl As Boolean
        Private _smtpUsername As String

    End Class
End Namespace
