Imports System.Net
Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest

''' <summary>
''' Maps the z_StringTest1 and z_StringTest3 fields to the {{F1}} and {{F2}} placeholders and
''' uses z_StringTest3 as both the recipient name and the address.
''' </summary>
Public Class TestEntityToSmtpEmail
    Inherits BaseEntityToSmtpEmail
#Region "Constructors"
    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), info As SmtpInfo, validationResult As ValidationResult)
        MyBase.New(manifest, entities, info, validationResult)
    End Sub
#End Region

#Region "Replacements"

    Public Overrides Function GetReplacedHtmlBodyDynamic(body As String, ent As DynamicEntityBase) As String
        ' Field values are HTML encoded so that text such as < or & in a field cannot alter
        ' the HTML markup.
        Return body.Replace("{{F1}}", WebUtility.HtmlEncode(FormatString(ent.z_StringTest1))).Replace("{{F2}}", WebUtility.HtmlEncode(FormatString(ent.z_StringTest3)))
    End Function

    Public Overrides Function GetReplacedPlainTextBodyDynamic(body As String, ent As DynamicEntityBase) As String
        ' The plain-text version inserts the same two fields without encoding.
        Return body.Replace("{{F1}}", FormatString(ent.z_StringTest1)).Replace("{{F2}}", FormatString(ent.z_StringTest3))
    End Function

    Public Overrides Function GetToDisplayName(ent As DynamicEntityBase) As String
        ' This returns the same value as GetToEmail, so ExecuteSendEmail builds a mailbox
        ' whose name and address are the same string.
        Return FormatString(ent.z_StringTest3)
    End Function
    Public Overrides Function GetToEmail(ent As DynamicEntityBase) As String
        Return FormatString(ent.z_StringTest3)
    End Function
#End Region

End Class
