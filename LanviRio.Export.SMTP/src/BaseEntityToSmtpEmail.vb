Imports System.ComponentModel
Imports System.Net
Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportEmailSmtp
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports MailKit.Net.Smtp
Imports MimeKit

''' <summary>
''' Sends one message per entity over a single authenticated MailKit SMTP connection and records
''' every outcome in a ValidationResult. Export connects once, passes each entity to
''' ExecuteSendEmail, raises ProgressChanged after each one, and then disconnects.
''' ExecuteSendEmail fills the templates in two passes: first the date and time tokens through
''' the static replacers, then the entity fields through the abstract dynamic replacers. It
''' picks the recipient through GetToEmail and GetToDisplayName unless a test address is set.
''' Derived classes supply the entity lookups, and the Format helpers turn field values into
''' placeholder text.
''' </summary>
Public MustInherit Class BaseEntityToSmtpEmail
    Implements IDisposable

    ' To detect redundant calls
    Private disposedValue As Boolean

#Region "Const placeholders"
    ''' <summary>
    ''' These tokens are replaced in both bodies before any entity field is inserted, and the
    ''' subject is never scanned for them.
    ''' </summary>
    Public Const CONST_SYSTEM_CURRENT_DATE As String = "{{CurrentDate}}"
    Public Const CONST_SYSTEM_CURRENT_DATETIME As String = "{{CurrentDateTime}}"
    Public Const CONST_SYSTEM_CURRENT_TIME As String = "{{CurrentTime}}"
#End Region

    ''' <summary>
    ''' Raised synchronously once per processed entity on the thread that calls Export, with a
    ''' percentage from 0 to 100 and no user state.
    ''' </summary>
    Public Event ProgressChanged(sender As Object, e As ProgressChangedEventArgs)

#Region "Constructors"
    ''' <summary>
    ''' The arguments are stored as given without validation, and validationResult may be
    ''' Nothing, in which case Export creates a new result.
    ''' </summary>
    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), info As SmtpInfo, validationResult As ValidationResult)
        _Manifest = manifest
        _Entities = entities
        _Info = info
        _ValidationResult = validationResult
    End Sub
#End Region

#Region "Export"
    ''' <summary>
    ''' Export the entities
    ''' </summary>
    Public Sub Export()
        ' With Nothing or an empty sequence, Export does nothing at all: no connection is
        ' opened and ValidationResult keeps its constructor value.
        If Me.Entities IsNot Nothing AndAlso Me.Entities.Any Then
            ' When the caller passed a result in, outcomes are appended to it, so any rules it
            ' already holds are kept.
            Dim msgResult As ValidationResult = If(Me.ValidationResult Is Nothing, New ValidationResult, Me.ValidationResult)
            'SMTP email client
            Using client As New SmtpClient
                'Connect
                Dim hasError As Boolean
                Try
                    ' Connect and Authenticate share one Try, so a failure in either sets
                    ' hasError and skips all sending and the disconnect.
                    client.Connect(host:=Me.Info.SmtpServerAddress, port:=Me.Info.SmtpServerPort, useSsl:=Me.Info.SmtpUseSll)
                    client.Authenticate(Me.Info.SmtpUsername, Me.Info.SmtpPassword)
                Catch ex As Exception
                    hasError = True
                    msgResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SMTPMassEmail, Language.My.Resources.LangResource.UnableToConnectToSMTPServer, ex))
                End Try

                If Not hasError Then
                    ' Send message
                    Dim errorCount As Integer
                    For i As Integer = 0 To Me.Entities.Count - 1
                        Try
                            ' An entity without an address is logged inside ExecuteSendEmail
                            ' as a warning and returns normally, so only exceptions count
                            ' toward errorCount.
                            Me.ExecuteSendEmail(Me.Entities(i), client, msgResult)
                        Catch ex As Exception

                            errorCount += 1
                            msgResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SMTPMassEmail, String.Format(Language.My.Resources.LangResource.FailedToSendEmailTo0, Me.Entities(i).ToDisplayString), ex))
                        End Try

                        ' With 3 entities, (1/3)*100 = 33.33 gives 33, then 66.67 gives 67,
                        ' then exactly 100, so a loop that runs to the end finishes on 100.
                        Dim percentProgress As Integer = CInt((i + 1) / Me.Entities.Count * 100)
                        RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs(percentProgress, Nothing))

                        ' The check runs after progress is reported, so the eleventh exception
                        ' ends the loop, and the remaining entities get no rule and no
                        ' progress event.
                        If errorCount > 10 Then
                            msgResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SMTPMassEmail, Language.My.Resources.LangResource.TooManyFailuresEmailSendingAborted))
                            Exit For
                        End If
                    Next

                    'Disconnect
                    Try
                        ' quit:=True sends QUIT before closing. A failure here only adds a
                        ' rule because every message has already been handed to the server.
                        client.Disconnect(quit:=True)
                    Catch ex As Exception
                        msgResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SMTPMassEmail, Language.My.Resources.LangResource.UnableToDisconnectFromSMTPServer, ex))
                    End Try
                End If
            End Using
            'Set properties
            Me._ValidationResult = msgResult
        End If
    End Sub

    ''' <summary>
    ''' Builds and sends one message for ent over the client that Export has already connected,
    ''' and adds a success or warning rule to v. Any exception from building or sending reaches
    ''' Export, which counts it and logs the failure.
    ''' </summary>
    Private Sub ExecuteSendEmail(ent As DynamicEntityBase, client As SmtpClient, v As ValidationResult)
        'Build message
        Dim bodyBuilder As New BodyBuilder
        ' Both parts start as Nothing, so a missing template leaves that part out; for
        ' example, only a PlainTextBody yields a text-only message.
        bodyBuilder.HtmlBody = Nothing
        bodyBuilder.TextBody = Nothing
        'Set replacements
        If Me.Info.HtmlBody IsNot Nothing Then
            ' The static pass runs first, so text inserted from entity fields is never
            ' rescanned for the date and time tokens.
            bodyBuilder.HtmlBody = Me.GetReplacedHtmlBodyDynamic(Me.GetReplacedHtmlBodyStatic(Me.Info.HtmlBody), ent)
        End If
        If Me.Info.PlainTextBody IsNot Nothing Then
            bodyBuilder.TextBody = Me.GetReplacedPlainTextBodyDynamic(Me.GetReplacedPlainTextBodyStatic(Me.Info.PlainTextBody), ent)
        End If

        Dim message As New MimeMessage()
        ' The subject is sent as stored, with no placeholder replacement.
        message.Subject = Me.Info.Subject
        message.Body = bodyBuilder.ToMessageBody

        message.From.Add(New MailboxAddress(Me.Info.FromDisplayName, Me.Info.FromEmail))
        'To address
        Dim toAddress As MailboxAddress
        ' A non-blank ToTestEmail redirects every message to that one address, while each
        ' entity still gets its own filled-in body and its own rule.
        If String.IsNullOrWhiteSpace(Me.Info.ToTestEmail) Then
            'To the email of the entity
            Dim toDisplayName As String = Me.GetToDisplayName(ent)
            Dim toEmail As String = Me.GetToEmail(ent)
            If Not String.IsNullOrWhiteSpace(toEmail) Then
                If Not String.IsNullOrWhiteSpace(toDisplayName) Then
                    toAddress = New MailboxAddress(toDisplayName, toEmail)
                Else
                    ' Without a display name, the address is also used as the name.
                    toAddress = New MailboxAddress(toEmail, toEmail)
                End If
            Else
                'No email address, just skip it
                toAddress = Nothing
            End If
        Else
            'Send to test email instead of entities
            toAddress = New MailboxAddress(Me.Info.ToTestEmail, Me.Info.ToTestEmail)
        End If
        ' Returning here skips sending and adds only a warning, so Export treats the entity as
        ' handled and moves on.
        If toAddress Is Nothing Then
            v.Rules.Add(New ValidationRuleWarning(Language.My.Resources.LangResource.SMTPMassEmail, String.Format(Language.My.Resources.LangResource.NoEmailAddressSuppliedFor0, ent.ToDisplayString)))
            Return
        End If
        'Add to mail address
        Select Case Me.Info.ToType
            ' ToType only decides which header carries the single recipient, and the sender is
            ' always Info.FromEmail.
            Case ExportEmailSmtp.EmailAddressTypeEnum.ToEmail
                message.To.Add(toAddress)
            Case ExportEmailSmtp.EmailAddressTypeEnum.CcEmail
                message.Cc.Add(toAddress)
            Case ExportEmailSmtp.EmailAddressTypeEnum.BccEmail
                message.Bcc.Add(toAddress)
        End Select
        'Send
        client.Send(message)
        'Add succes rule
        v.Rules.Add(New ValidationRuleSucces(Language.My.Resources.LangResource.SMTPMassEmail, String.Format(Language.My.Resources.LangResource.SuccesfullySendEmailTo0, ent.ToDisplayString)))
    End Sub
#End Region

#Region "Replacements"
    Public MustOverride Function GetToDisplayName(ent As DynamicEntityBase) As String
    Public MustOverride Function GetToEmail(ent As DynamicEntityBase) As String

    Public MustOverride Function GetReplacedHtmlBodyDynamic(body As String, ent As DynamicEntityBase) As String
    Public MustOverride Function GetReplacedPlainTextBodyDynamic(body As String, ent As DynamicEntityBase) As String
    Public Function GetReplacedHtmlBodyStatic(body As String) As String
        ' The formatted values are HTML encoded so that characters in a culture's date or time
        ' pattern cannot alter the markup. body must not be Nothing, which ExecuteSendEmail
        ' ensures before calling.
        Return body.Replace(CONST_SYSTEM_CURRENT_DATE, WebUtility.HtmlEncode(Me.FormatDate(Now.Date))).Replace(CONST_SYSTEM_CURRENT_TIME, WebUtility.HtmlEncode(Me.FormatTime(TimeOnly.FromDateTime(Date.Now)))).Replace(CONST_SYSTEM_CURRENT_DATETIME, WebUtility.HtmlEncode(Me.FormatDateTime(Date.Now)))
    End Function
    Public Function GetReplacedPlainTextBodyStatic(body As String) As String
        ' Uses the same tokens as the HTML version, but the values are inserted without
        ' encoding.
        Return body.Replace(CONST_SYSTEM_CURRENT_DATE, Me.FormatDate(Now.Date)).Replace(CONST_SYSTEM_CURRENT_TIME, Me.FormatTime(TimeOnly.FromDateTime(Date.Now))).Replace(CONST_SYSTEM_CURRENT_DATETIME, Me.FormatDateTime(Date.Now))
    End Function

    Public Function FormatString(value As String) As String
        Return value
    End Function
    Public Function FormatInteger(value As Integer) As String
        Return value.ToString
    End Function
    Public Function FormatDouble(value As Double) As String
        Return value.ToString
    End Function
    ''' <summary>
    ''' The default Date, which equals Nothing in Visual Basic, gives Nothing instead of a date
    ''' string; any other date uses the current culture's short date pattern.
    ''' </summary>
    Public Function FormatDate(value As Date) As String
        Return If(value = Nothing, Nothing, value.ToShortDateString)
    End Function
    Public Function FormatTime(value As TimeOnly) As String
        Return If(value = Nothing, Nothing, value.ToLongTimeString)
    End Function
    ''' <summary>
    ''' The pattern comes from GlobalizationHelper.ShortDateTimePattern, and a default Date
    ''' gives Nothing.
    ''' </summary>
    Public Function FormatDateTime(value As Date) As String
        Return If(value = Nothing, Nothing, value.ToString(Common.Helpers.GlobalizationHelper.ShortDateTimePattern))
    End Function
    Public Function FormatBoolean(value As Boolean) As String
        Return value.ToLocalizedString
    End Function
    Public Function FormatColor(value As System.Drawing.Color) As String
        ' The signed 32-bit ARGB value is written as a number; for example, opaque red
        ' 0xFFFF0000 becomes -65536.
        Return value.ToArgb.ToString
    End Function
    Public Function FormatPicture(value As Image) As String
        ' Only whether a picture is present is written, as a localized boolean, never any
        ' image data.
        Return (value IsNot Nothing).ToLocalizedString
    End Function
    Public Function FormatEnum(value As EnumFieldItem) As String
        ' Returns the item's Value, or Nothing when no item is set.
        Return If(value Is Nothing, Nothing, value.Value)
    End Function
#End Region

#Region "IDisposable Support"
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            Helpers.GCHelper.CollectAndWaitForPendingFinalizers()
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property Manifest As IManifest

    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)

    Private _Info As SmtpInfo
    Public ReadOnly Property Info As SmtpInfo
        Get
            Return _Info
        End Get
    End Property

    Private _ValidationResult As ValidationResult
    ''' <summary>
    ''' Holds the constructor argument until Export, given at least one entity, replaces it with
    ''' the collected result.
    ''' </summary>
    Public ReadOnly Property ValidationResult As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property
#End Region

End Class
