Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.ExportEmailSmtp
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.DAL
Imports LanviRio.Common.Language
Imports LanviRio.Export.SMTP.My.Resources

''' <summary>
''' Export plugin whose display metadata comes from localized resources. Export loads the records,
''' then either runs a saved preset or opens the preset browser.
''' </summary>
Public Class SmtpExport
    Implements Interfaces.IExportDynamicEntities

    Public ReadOnly Property Category As String Implements Interfaces.IBaseExportCommon.Category
        Get
            Return LangResource.Email
        End Get
    End Property

    Public ReadOnly Property Description As String Implements Interfaces.IBaseExportCommon.Description
        Get
            Return LangResource.MassEmailMultipleEntitiesViaSMTPDirectly
        End Get
    End Property

    Public ReadOnly Property Image As Image Implements Interfaces.IBaseExportCommon.Image
        Get
            Return My.Resources.BitmapResource.emails_stack
        End Get
    End Property

    Public ReadOnly Property Name As String Implements Interfaces.IBaseExportCommon.Name
        Get
            Return LangResource.MassEmailSMTP
        End Get
    End Property

    Public Sub Export(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic) Implements Interfaces.IExportDynamicEntities.Export
        ' A preset id of 0 fails the presetId > 0 test in the other overload, so this path always
        ' opens the browser.
        Export(manifest, entsProvider, columns, 0)
    End Sub

    Public Sub Export(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic, presetId As Integer) _
        Implements Interfaces.IExportDynamicEntities.Export

        ' Both branches below read entsProvider.Entities, so any records not yet loaded are loaded
        ' first behind a modal loading form.
        If Not entsProvider.IsCompleted Then
            Using loadForm As New UI.Components.FrmLoading(Sub() entsProvider.LoadEntities())
                loadForm.ShowDialog()
            End Using
        End If

        ' Only positive ids are looked up. Zero or negative ids go straight to the browser.
        If presetId > 0 Then
            Dim smtpEmailPreset = Factory.GetExportEmailSmtpRepositoryInstance(manifest).GetBy(presetId)
            ' When the preset is found, the export starts directly and the method returns without
            ' showing the browser.
            If smtpEmailPreset IsNot Nothing Then
                FrmEmailSmtpDesigner.StartExport(manifest, smtpEmailPreset, entsProvider.Entities, Nothing)
                Return
            Else
                ' When the preset is missing, an error with the id is shown and control falls
                ' through to the browser. For example, presetId 7 with no match shows a message
                ' naming 7, then opens the browser so another preset can be chosen.
                MessageBox.Show(String.Format(LangResource.CouldNotFindSMTPEmailWithId0, presetId), LangResource.ReportNotFound, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        Using browserForm As New FrmEmailSmtpBrowser(manifest, entsProvider.Entities)
            browserForm.ShowDialog()
        End Using
    End Sub
End Class
''' <summary>
''' Info used to send the email thru SMTP
''' </summary>
Public Class SmtpInfo

    Public Property Subject As String
    Public Property HtmlBody As String
    Public Property PlainTextBody As String
    Public Property FromDisplayName As String
    Public Property FromEmail As String
    ''' <summary>
    ''' Unlike the From values, which are plain strings, the recipient name and address are field
    ''' definitions.
    ''' </summary>
    Public Property ToDisplayName As IBaseFieldDefinition
    Public Property ToEmail As IBaseFieldDefinition
    Public Property ToType As LanviRio.Domain.ExportEmailSmtp.ExportEmailSmtp.EmailAddressTypeEnum
    Public Property ToTestEmail As String
    Public Property SmtpServerAddress As String
    Public Property SmtpServerPort As Integer
    Public Property SmtpUseSll As Boolean
    Public Property SmtpUsername As String
    Public Property SmtpPassword As String
End Class
