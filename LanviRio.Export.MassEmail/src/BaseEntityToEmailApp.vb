Imports LanviRio.Common
Imports LanviRio.Common.Extern
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportEmailApp
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Export.MassEmail.My.Resources

''' <summary>
''' Hands the e-mail addresses of the entities to the user's e-mail application: the addresses are
''' taken from the preset's field, grouped by AddressesPerEmail, and each group becomes one new
''' message (To, Cc or Bcc, with the preset's subject and body), opened as a mailto: link in the
''' default mail application or as the Gmail compose form in the browser.
''' </summary>
Public Class BaseEntityToEmailApp

    Private Const MAIL_TO_TYPE_GMAIL As Integer = 1

    Private ReadOnly _Manifest As IManifest
    Private ReadOnly _Entities As IEnumerable(Of DynamicEntityBase)
    Private ReadOnly _EmailApp As ExportEmailApp

    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), export As ExportEmailApp)
        _Manifest = manifest
        _Entities = entities
        _EmailApp = export
    End Sub

    Public ReadOnly Property ValidationResult As ValidationResult

    Public Sub Export()
        _ValidationResult = New ValidationResult

        ' The addresses in the entities' order; entities without one are reported and left out.
        Dim properties = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(_Manifest.EntityType)
        Dim addressProperty = properties(_EmailApp.Field.Id).PropertyInfo
        Dim addresses As New List(Of String)
        For Each ent In _Entities
            Dim address As String = CStr(addressProperty.GetValue(ent))
            If String.IsNullOrWhiteSpace(address) Then
                ValidationResult.Rules.Add(New ValidationRuleWarning(LangResource.Email, String.Format(LangResource.NoEmailAddressSuppliedFor0, ent.ToDisplayString)))
            Else
                addresses.Add(address.Trim())
            End If
        Next

        Dim perMessage As Integer = Math.Max(1, _EmailApp.AddressesPerEmail)
        For first As Integer = 0 To addresses.Count - 1 Step perMessage
            Dim batch As List(Of String) = addresses.Skip(first).Take(perMessage).ToList()
            Try
                Call New ProcessStartHelper(False, Nothing, GetLink(batch)).Start()
                ValidationResult.Rules.Add(New ValidationRuleSucces(LangResource.Email, String.Format(LangResource.StartedEmailApplicationFor0Addresses, batch.Count)))
            Catch ex As Exception
                ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.Email, LangResource.UnableToStartEmailApplication, ex))
                Exit For
            End Try
        Next
    End Sub

    ''' <summary>
    ''' mailto:a@x,b@y?subject=…&amp;body=… (or ?cc= / ?bcc= for the other address types), or the
    ''' Gmail compose address with the same fields.
    ''' </summary>
    Private Function GetLink(batch As IEnumerable(Of String)) As String
        Dim recipients As String = String.Join(",", batch)
        Dim fields As New List(Of String)
        Dim toPart As String = String.Empty
        Select Case _EmailApp.AddressType
            Case ExportEmailApp.EmailAddressTypeEnum.Cc
                fields.Add("cc=" & recipients)
            Case ExportEmailApp.EmailAddressTypeEnum.Bcc
                fields.Add("bcc=" & recipients)
            Case Else
                toPart = recipients
        End Select

        If _EmailApp.MailToType = MAIL_TO_TYPE_GMAIL Then
            If toPart.Length > 0 Then fields.Insert(0, "to=" & toPart)
            If Not String.IsNullOrEmpty(_EmailApp.Subject) Then fields.Add("su=" & Uri.EscapeDataString(_EmailApp.Subject))
            If Not String.IsNullOrEmpty(_EmailApp.Body) Then fields.Add("body=" & Uri.EscapeDataString(_EmailApp.Body))
            Return "https://mail.google.com/mail/?view=cm&fs=1&" & String.Join("&", fields)
        End If

        If Not String.IsNullOrEmpty(_EmailApp.Subject) Then fields.Add("subject=" & Uri.EscapeDataString(_EmailApp.Subject))
        If Not String.IsNullOrEmpty(_EmailApp.Body) Then fields.Add("body=" & Uri.EscapeDataString(_EmailApp.Body))
        Return "mailto:" & toPart & If(fields.Any, "?" & String.Join("&", fields), String.Empty)
    End Function

End Class
