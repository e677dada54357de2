Imports LanviRio.Domain.FieldDefinition

Namespace ExportEmailApp
    Partial Public Class ExportEmailApp

        ''' <summary>
        ''' Recipient line the addresses are put on; the value is what tbl_export_email_app.AddressType
        ''' stores and the index of the designer's address target list.
        ''' </summary>
        Public Enum EmailAddressTypeEnum
            To_ = 0
            Cc = 1
            Bcc = 2
        End Enum

        ''' <summary>
        ''' E-mail application the export opens (the stored MailToType key); 0 is the system's
        ''' default e-mail application.
        ''' </summary>
        Public Enum MailToTypeEnum
            Normal = 0
        End Enum

        Private _name As String
        Private _description As String
        Private _field As IBaseFieldDefinition
        Private _mailToType As Integer
        Private _addressType As EmailAddressTypeEnum
        Private _subject As String
        Private _body As String
        Private _addressesPerEmail As Integer

    End Class
End Namespace
