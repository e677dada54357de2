Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportEmailSmtp
Imports LanviRio.Domain.Manifest
Imports LanviRio.Settings.Viewer.Local

''' <summary>
''' Editor window for one ExportEmailSmtp bound to a manifest's entity definition. Each control
''' writes one export property back on change, LoadExport pushes the whole export into the controls,
''' and the repository stores it. Sending goes through the Shared StartExport, which needs no form
''' instance.
''' </summary>
Public Class FrmEmailSmtpDesigner

    ''' <summary>
    ''' Cache key for the generated merge type, filled with the entity definition name, the Id of
    ''' the recipient display-name field and the Id of the recipient e-mail field. For example,
    ''' entity "Customer" with field Ids 3 and 7 gives
    ''' "EXPORT_SMTPEMAIL_EntityToSmtpEmail_Customer_3_7". Any other choice of fields gets its own
    ''' entry.
    ''' </summary>
    Private Const CONST_SMTPEMAIL_TYPE_CACHE As String = "EXPORT_SMTPEMAIL_EntityToSmtpEmail_{0}_{1}_{2}"

    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)

#Region " Constructors and Factory methods "

    ''' <summary>
    ''' The constructor.
    ''' </summary>
    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), export As ExportEmailSmtp)
        'Adjust the form font to the current setting:
        Font = FontSizePercentageHelper.AdjustFont(Font)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Dim g As Graphics = CreateGraphics

        'Adjust fonts to the current setting:
        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)

        'Adjust image size based on the screen DPI:
        Call ImageScalingHelper.ScaleToolStrip(TlbMain, g)
        ' Both strips and the image list are scaled with the same Graphics from CreateGraphics, so
        ' their icons match the DPI of the form's screen.
        Call ImageScalingHelper.ScaleStatusStrip(StaMain, g)
        ' The original images stay in ImgImages, and ImgImagesScaled receives the resized copies.
        Call ImageScalingHelper.ScaleImageList(ImgImages, ImgImagesScaled, g)
        g.Dispose()

        'Define the entity and the export:
        _Manifest = manifest
        ' These fields must be set before LoadExport and LoadAvailableFields run below, because
        ' both read Export and Manifest.
        _Entities = entities
        _export = export

        'Set max length for the input fields:
        TxtName.MaxLength = 255
        TxtDesc.MaxLength = 255
        TxtSubject.MaxLength = 255
        CntHtmlBody.MaxLength = 255
        CntTextBody.MaxLength = 255
        TxtFromAddressDisplayName.MaxLength = 255
        TxtFromAddressEmail.MaxLength = 255
        TxtSmtpServerAddress.MaxLength = 255
        TxtSmtpUsername.MaxLength = 255

        'Fill address combobox's:
        CmbToAddressDisplayName.Fields = manifest.EntityDefinition.Fields
        CmbToAddressDisplayName.LoadFields()

        'Fill address combobox's:
        CmbToAddressEmail.Fields = manifest.EntityDefinition.Fields
        CmbToAddressEmail.LoadFields()
        ' Must run before LoadExport, which sets SelectedIndex 0 to 2 on this combo. On an empty
        ' combo those indexes are out of range.
        LoadAddressTargetComboBox()

        Call TlbMain.ApplyNewlines()

        'Load the data in the screen:
        _formTextSource = Me.Text
        Call LoadExport()
        Call LoadAvailableFields()

        ' Set last. Every change handler ignores events raised while the constructor fills
        ' controls, and the instance ValidateInput returns False until this is True.
        _constructorDone = True
    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' Raised after each save, so the owner can refresh whatever lists the exports.
    ''' </summary>
    Public Event ExportSaved(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Raised after the export is deleted and the form has been reset to a new one.
    ''' </summary>
    Public Event ExportDeleted(sender As Object, e As EventArgs)

#End Region

#Region " Properties and fields "

    Private ReadOnly _formTextSource As String
    Private ReadOnly _constructorDone As Boolean
    ''' <summary>
    ''' True only inside LoadExport. It stops the change handlers from writing the values being
    ''' loaded back into the export.
    ''' </summary>
    Private _isLoading As Boolean

    Private ReadOnly _Manifest As IManifest
    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Private ReadOnly _Entities As IEnumerable(Of DynamicEntityBase)
    ''' <summary>
    ''' The records a send goes to. Both send paths treat Nothing and an empty sequence the same
    ''' way.
    ''' </summary>
    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
        Get
            Return _Entities
        End Get
    End Property

    ''' <summary>
    ''' Declared WithEvents so SetDirtyState handles MarkedDirty. Assigning a new object in
    ''' NewExport or RefreshExport moves that handler to the new export automatically.
    ''' </summary>
    Private WithEvents _export As ExportEmailSmtp
    Public ReadOnly Property Export As ExportEmailSmtp
        Get
            Return _export
        End Get
    End Property

    Private ReadOnly _ValidationResult As New ValidationResult
    Public ReadOnly Property ValidationResult As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

#End Region

#Region " Exports "

    ''' <summary>
    ''' Only when the export is dirty and the confirmation setting is on does this ask first. Cancel
    ''' aborts, Yes saves before replacing, and any other answer discards the edits.
    ''' </summary>
    Private Sub NewExport() Handles TlbMainNew.Click
        If _export.IsDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim dr As DialogResult = MessageBoxHelper.ShowMessageboxDirtyData(True)

            Select Case dr
                Case DialogResult.Cancel
                    Exit Sub

                Case DialogResult.Yes
                    Call SaveExport()

            End Select
        End If

        ' The fresh export is built with the entity definition's display-name field, then shown.
        _export = New ExportEmailSmtp(Manifest.EntityDefinition.DisplayNameField)
        Call LoadExport()
    End Sub

    ''' <summary>
    ''' Saves whatever is in the export, with no input validation. Afterwards Delete and Refresh
    ''' become available because the export now exists in the store.
    ''' </summary>
    Private Sub SaveExport() Handles TlbMainSave.Click
        Dim repo = Factory.GetExportEmailSmtpRepositoryInstance(Manifest)
        repo.Save(_export)

        StaMainIsDirty.Enabled = False
        TlbMainDelete.Enabled = True
        TlbMainRefresh.Enabled = True

        ' The title is rebuilt because IsNew, the display string and the Id may have changed with
        ' the save.
        Me.Text = FormTitleHelper.FormatTitle(_formTextSource, Export.IsNew, Export.ToDisplayString, Export.Id)

        RaiseEvent ExportSaved(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Reloads the stored copy by Id and replaces the object being edited. If the record is gone,
    ''' an error is shown and a new blank export takes its place.
    ''' </summary>
    Private Sub RefreshExport() Handles TlbMainRefresh.Click
        Dim repo = Factory.GetExportEmailSmtpRepositoryInstance(Manifest)
        Dim export = repo.GetBy(_export.Id)

        If export Is Nothing Then
            MessageBox.Show(My.Resources.LangResource.TheSMTPEmailIsNoLongerPresentInTheDatabase, My.Resources.LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            export = New ExportEmailSmtp(Manifest.EntityDefinition.DisplayNameField)
        End If

        _export = export
        Call LoadExport()
    End Sub

    ''' <summary>
    ''' Deletes after confirmation. A blank export is then loaded before ExportDeleted is
    ''' raised, so listeners see the form already reset.
    ''' </summary>
    Private Sub DeleteExport() Handles TlbMainDelete.Click
        If MessageBox.Show(My.Resources.LangResource.DoYouWantToDeleteThisSMTPEmail, My.Resources.LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
            Dim repo = Factory.GetExportEmailSmtpRepositoryInstance(Manifest)
            repo.Delete(_export)
            _export = New ExportEmailSmtp(Manifest.EntityDefinition.DisplayNameField)
            Call LoadExport()

            RaiseEvent ExportDeleted(Me, New EventArgs)
        End If
    End Sub

#End Region

#Region " Export data "

    Private Sub StartExport() Handles TlbMainExport.Click
        ' A full run to every entity, because the test address is Nothing. The Boolean result is
        ' not used here.
        StartExport(Manifest, Me.Export, Entities, Nothing)
    End Sub

    Private Sub StartTestExport() Handles TlbMainTest.Click
        If Entities Is Nothing OrElse Not Entities.Any Then
            MessageBox.Show(My.Resources.LangResource.NoEntitiesProvidedExportWillBeAborted, My.Resources.LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        Dim previewEntity = Entities.Take(1)
        ' InputBox returns an empty string on Cancel, so cancelling and entering only blanks both
        ' skip the send below.
        Dim testEmail = InputBox(My.Resources.LangResource.EnterTheEmailAddressWhereTheFirstEmailWillBeSendTo, My.Resources.LangResource.SendTestEmail)

        'Perform the export:
        If Not String.IsNullOrWhiteSpace(testEmail) Then
            ' Sends with every entity, and the test address goes along in SmtpInfo.ToTestEmail.
            Call StartExport(Manifest, Me.Export, Entities, testEmail)
        End If
    End Sub

    ''' <summary>
    ''' Returns True without showing the results dialog when there are no entities. Otherwise it
    ''' shows every collected rule in the results dialog and returns whether the whole result is
    ''' valid.
    ''' </summary>
    Public Shared Function StartExport(manifest As IManifest, export As ExportEmailSmtp, entities As IEnumerable(Of DynamicEntityBase), testEmail As String) As Boolean
        Dim result As ValidationResult

        If entities Is Nothing OrElse Not entities.Any Then
            MessageBox.Show(My.Resources.LangResource.NoEntitiesProvidedExportWillBeAborted, My.Resources.LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        Else
            result = SendEmails(manifest, export, entities, testEmail)
        End If

        'Display the result of the export:
        Using f As New UI.Components.FrmValidationResults(result, Nothing, My.Resources.LangResource.SMTPMassEmailResults)
            f.ShowDialog()
        End Using

        Return result.Valid
    End Function

    ''' <summary>
    ''' Runs the steps in a fixed order: check the settings, ask for credentials, read the
    ''' templates, require at least one non-blank body, fill SmtpInfo, then send behind a loading
    ''' dialog. Each failure adds a failed rule and returns at once, so the result always explains
    ''' why it stopped. Each step that passes adds a success rule.
    ''' </summary>
    Private Shared Function SendEmails(manifest As IManifest, export As ExportEmailSmtp, entities As IEnumerable(Of DynamicEntityBase), testEmail As String) As ValidationResult
        Dim fieldMergeEx As BaseEntityToSmtpEmail
        Dim progress As Progress(Of Double)
        Dim smtpInfo As SmtpInfo
        Dim htmlBody As String = Nothing
        Dim plainTextBody As String = Nothing

        Dim result As New ValidationResult

        'Check input:
        If Not ValidateInput(export) Then
            result.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.SMTPMassEmail, My.Resources.LangResource.InputValidationFailed))
            Return result
        End If

        'Ask for passwords:
        Dim username As String
        Dim password As String

        ' The credentials used for sending come from this prompt, not directly from the export.
        ' Closing it with anything other than OK ends the run with a failed rule.
        Using f As New FrmSendSmtpEmailsPrompt(export)
            If f.ShowDialog = DialogResult.OK Then
                username = f.Username
                password = f.Password
            Else
                result.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.SMTPMassEmail, My.Resources.LangResource.PasswordEntryCancelled))
                Return result
            End If
        End Using

        'Export body content:
        If Not String.IsNullOrEmpty(export.HtmlBodyTemplatePath) Then
            If Not File.Exists(export.HtmlBodyTemplatePath) Then
                result.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.SMTPMassEmail, My.Resources.LangResource.CouldNotFindHTMLBodyFile))
                Return result
            Else
                result.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.SMTPMassEmail, My.Resources.LangResource.SuccesfullyFoundHTMLBodyFile))

                Try
                    ' File.ReadAllText picks the encoding from a byte-order mark and otherwise
                    ' reads UTF-8.
                    htmlBody = File.ReadAllText(export.HtmlBodyTemplatePath)
                Catch ex As Exception
                    result.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.SMTPMassEmail, My.Resources.LangResource.CouldNotReadHTMLBodyFile, ex))
                    Return result
                End Try

                result.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.SMTPMassEmail, My.Resources.LangResource.SuccesfullyReadHTMLBodyFile))
            End If
        End If

        ' Same rules as the HTML template: an empty path skips it, and a missing or unreadable
        ' file stops the run.
        If Not String.IsNullOrEmpty(export.TextBodyTemplatePath) Then
            If Not File.Exists(export.TextBodyTemplatePath) Then
                result.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.SMTPMassEmail, My.Resources.LangResource.CouldNotFindPlainTextBodyFile))
                Return result
            Else
                result.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.SMTPMassEmail, My.Resources.LangResource.SuccesfullyFoundPlainTextBodyFile))

                Try
                    plainTextBody = File.ReadAllText(export.TextBodyTemplatePath)
                Catch ex As Exception
                    result.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.SMTPMassEmail, My.Resources.LangResource.CouldNotReadPlainTextBodyFile, ex))
                    Return result
                End Try

                result.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.SMTPMassEmail, My.Resources.LangResource.SuccesfullyReadPlainTextBodyFile))
            End If
        End If

        ' Checks what was actually read, not the paths. An HTML file holding only whitespace, with
        ' no text path, fails here even though ValidateInput accepted the path.
        If String.IsNullOrWhiteSpace(htmlBody) And String.IsNullOrWhiteSpace(plainTextBody) Then
            result.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.SMTPMassEmail, My.Resources.LangResource.HTMLBodyAndPlainTextBodyAreBothEmpty))
            Return result
        End If

        'Finalize the parameters:
        smtpInfo = New SmtpInfo
        smtpInfo.Subject = export.Subject
        smtpInfo.HtmlBody = htmlBody
        smtpInfo.PlainTextBody = plainTextBody
        smtpInfo.FromDisplayName = export.FromDisplayName
        smtpInfo.FromEmail = export.FromEmailAddress
        smtpInfo.ToDisplayName = export.ToDisplayName
        ' ToDisplayName and ToEmail are field definitions of the entity, not addresses. Their Ids
        ' also form the type cache key.
        smtpInfo.ToEmail = export.ToEmailAddressField
        smtpInfo.ToType = export.ToMailToType
        ' Nothing for a full run, or the address typed in for a test run.
        smtpInfo.ToTestEmail = testEmail
        smtpInfo.SmtpServerAddress = export.SmtpServerAddress
        smtpInfo.SmtpServerPort = export.SmtpServerPort
        smtpInfo.SmtpUseSll = export.SmtpUseSsl
        smtpInfo.SmtpUsername = username
        smtpInfo.SmtpPassword = password

        'Perform the export:
        fieldMergeEx = Nothing
        ' Created on the UI thread, so Progress(Of Double) posts each report back to that thread
        ' for the loading dialog.
        progress = New Progress(Of Double)
        ' The lambda captures result, so rules that ExportEntitiesWork and the merge object add to
        ' it are in the result returned below once ShowDialog comes back.
        Dim loadingForm As New UI.Components.FrmLoading(Sub() ExportEntitiesWork(fieldMergeEx, progress, manifest, entities, smtpInfo, result), progress)
        loadingForm.ShowDialog()
        loadingForm.Dispose()

        'Return the results:
        Return result
    End Function

    ''' <summary>
    ''' Resolves or builds the merge type, creates it through its constructor taking (manifest,
    ''' entities, info, v), and forwards its ProgressChanged percentages to progress. Export runs,
    ''' then Dispose.
    ''' </summary>
    Private Shared Sub ExportEntitiesWork(ByRef fieldMergeEx As BaseEntityToSmtpEmail, progress As IProgress(Of Double), manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), info As SmtpInfo, v As ValidationResult)
        Dim tFieldMergeEx As System.Type = GetEntityToSmtpEmailType(manifest, info)

        'Create the export object and set a handler for showing progress in the screen:
        fieldMergeEx = CType(Activator.CreateInstance(tFieldMergeEx, manifest, entities, info, v), BaseEntityToSmtpEmail)
        AddHandler fieldMergeEx.ProgressChanged, Sub(sender As Object, e As ProgressChangedEventArgs)
                                                     progress.Report(e.ProgressPercentage)
                                                 End Sub

        'Perform the export:
        Try
            fieldMergeEx.Export()
        Finally
            fieldMergeEx.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Both info.ToDisplayName and info.ToEmail must be set, because their Ids are read for the
    ''' key. On a cache miss the type is built by EntityToSmtpEmailLoader and stored in the
    ''' manifest's DynamicObjectCache. Later calls with the same entity and the same two fields
    ''' reuse it, whatever the other SmtpInfo values are.
    ''' </summary>
    Public Shared Function GetEntityToSmtpEmailType(manifest As IManifest, info As SmtpInfo) As Type
        Dim key = String.Format(CONST_SMTPEMAIL_TYPE_CACHE, manifest.EntityDefinition.Name, info.ToDisplayName.Id, info.ToEmail.Id)

        If manifest.DynamicObjectCache.ContainsKey(key) Then
            Return CType(manifest.DynamicObjectCache.Item(key), Type)

        Else
            Dim tableMergeEx As New EntityToSmtpEmailLoader(manifest, manifest.EntityType, info)
            Dim t = tableMergeEx.GetEntityToWordFieldMergeType()
            manifest.DynamicObjectCache.Add(key, t)
            Return t

        End If
    End Function

#End Region

#Region " User interface "

    ''' <summary>
    ''' Pushes every export property into its control while _isLoading is set, so none of the change
    ''' handlers write back. It then resets the title, the toolbar state and the dirty indicator.
    ''' </summary>
    Private Sub LoadExport()
        _isLoading = True

        TxtName.Text = Export.Name
        TxtDesc.Text = Export.Description

        TxtSubject.Text = Export.Subject
        CntHtmlBody.Path = Export.HtmlBodyTemplatePath
        CntTextBody.Path = Export.TextBodyTemplatePath

        TxtFromAddressDisplayName.Text = Export.FromDisplayName
        TxtFromAddressEmail.Text = Export.FromEmailAddress

        CmbToAddressDisplayName.SelectedField = Export.ToDisplayName
        CmbToAddressEmail.SelectedField = Export.ToEmailAddressField
        TxtSmtpServerAddress.Text = Export.SmtpServerAddress
        ChkSmtpUseSll.Checked = Export.SmtpUseSsl
        TxtSmtpUsername.Text = Export.SmtpUsername

        ' Indexes 0, 1 and 2 follow the item order in LoadAddressTargetComboBox, and an unknown
        ' value falls back to To. The reverse handler casts the index straight to the enum, so
        ' that order must match the enum's underlying values.
        Select Case Export.ToMailToType
            Case ExportEmailSmtp.EmailAddressTypeEnum.ToEmail
                CmbToAddressType.SelectedIndex = 0
            Case ExportEmailSmtp.EmailAddressTypeEnum.CcEmail
                CmbToAddressType.SelectedIndex = 1
            Case ExportEmailSmtp.EmailAddressTypeEnum.BccEmail
                CmbToAddressType.SelectedIndex = 2
            Case Else
                CmbToAddressType.SelectedIndex = 0
        End Select

        If Export.SmtpServerPort > NupSmtpServerPort.Maximum Then
            NupSmtpServerPort.Value = NupSmtpServerPort.Maximum

        ElseIf Export.SmtpServerPort < NupSmtpServerPort.Minimum Then
            NupSmtpServerPort.Value = NupSmtpServerPort.Minimum

        End If
        NupSmtpServerPort.Value = Export.SmtpServerPort

        Me.Text = FormTitleHelper.FormatTitle(_formTextSource, Export.IsNew, Export.ToDisplayString, Export.Id)
        ' Delete and Refresh need a stored record, so they stay off while the export is new.
        TlbMainDelete.Enabled = Not Export.IsNew
        TlbMainRefresh.Enabled = Not Export.IsNew

        StaMainIsDirty.Enabled = False

        _isLoading = False
    End Sub

    ''' <summary>
    ''' The only place the dirty indicator is turned on. LoadExport and SaveExport turn it off.
    ''' </summary>
    Private Sub SetDirtyState() Handles _export.MarkedDirty
        StaMainIsDirty.Enabled = True
    End Sub

    Private Sub FrmTabletDesigner_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.ClampSizeWithinCurrentScreen()
        ' Sets the first enable state of Test and Export. By now _constructorDone is True, so the
        ' real check runs.
        Me.ValidateInput()
    End Sub

    ''' <summary>
    ''' The designer sets KeyPreview, so these shortcuts reach the form even when a child control
    ''' has focus. F5 fires with any modifier keys, while the others need Ctrl alone.
    ''' </summary>
    Private Sub HotKeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.ControlOnly And e.KeyCode = Keys.N Then ''Ctrl + N
            Call NewExport()

        ElseIf e.ControlOnly And e.KeyCode = Keys.S Then ''Ctrl + S
            Call SaveExport()

        ElseIf e.ControlOnly And e.KeyCode = Keys.Delete And TlbMainDelete.Enabled Then ''Ctrl + Del
            Call DeleteExport()

        ElseIf e.ControlOnly And e.KeyCode = Keys.E Then ''Ctrl + E
            ' Ctrl+E starts a full send to all entities, never a test.
            Call Me.StartExport()

        ElseIf e.KeyCode = Keys.F5 And TlbMainRefresh.Enabled Then ''F5
            Call RefreshExport()
        End If
    End Sub

    ''' <summary>
    ''' Only a dirty export with the confirmation setting on brings in FormClosingHelper, which
    ''' handles the prompt and the closing event arguments. Its SaveChanges event is wired to
    ''' SaveExport.
    ''' </summary>
    Private Sub FrmTableDesigner_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Export.IsDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim fc As New FormClosingHelper(Me)

            AddHandler fc.SaveChanges, Sub() SaveExport()
            fc.OnClosing(sender, e)
        End If
    End Sub

    Private Sub LoadAddressTargetComboBox()
        CmbToAddressType.Items.Clear()
        ' The item order defines the index mapping used by LoadExport and
        ' CmbToAddressType_SelectedIndexChanged: 0 To, 1 CC, 2 BCC.
        CmbToAddressType.Items.Add(My.Resources.LangResource._To)
        CmbToAddressType.Items.Add(My.Resources.LangResource.CC)
        CmbToAddressType.Items.Add(My.Resources.LangResource.BCC)
    End Sub

    ''' <summary>
    ''' Lists three fixed date and time placeholders, then one row per entity field. The field
    ''' placeholder is built from the field Id, so the Name column is only a label.
    ''' </summary>
    Private Sub LoadAvailableFields()
        LstSupportedFields.Items.Clear()

        ''Static content:
        'Date:
        LstSupportedFields.Items.Add(New ListViewItem(My.Resources.LangResource.CurrentDateBrackets)).SubItems.Add("{{CurrentDate}}")

        'Time:
        LstSupportedFields.Items.Add(New ListViewItem(My.Resources.LangResource.CurrentTimeBrackets)).SubItems.Add("{{CurrentTime}}")

        'DateTime:
        LstSupportedFields.Items.Add(New ListViewItem(My.Resources.LangResource.CurrentDateTimeBrackets)).SubItems.Add("{{CurrentDateTime}}")

        ''Dynamic content:
        For Each fieldDefinition As FieldDefinition.IBaseFieldDefinition In Manifest.EntityDefinition.Fields
            Dim lsi As New ListViewItem(fieldDefinition.Name)

            lsi.SubItems.Add(EntityToSmtpEmailLoader.FormatPlaceholder(fieldDefinition.Id))
            LstSupportedFields.Items.Add(lsi)
        Next
    End Sub

    Private Sub BtnCopyToClipboard_Click(sender As Object, e As EventArgs) Handles BtnCopyToClipboard.Click
        Dim sb As New StringBuilder

        ' Writes one line per row with the label and the placeholder separated by a tab. Every row
        ' was given exactly one subitem, so index 1 always exists.
        For Each lsItem As ListViewItem In LstSupportedFields.Items
            sb.Append(lsItem.Text)
            sb.Append(vbTab)
            sb.Append(lsItem.SubItems.Item(1).Text)
            sb.AppendLine()
        Next

        Try
            ' Clipboard access can throw, for example when the clipboard is busy, so any failure
            ' shows a warning instead of reaching the user as an exception.
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(sb.ToString)

        Catch ex As Exception
            MessageBox.Show(My.Resources.LangResource.UnableToCopyTextToClipboard, My.Resources.LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try
    End Sub

    ''' <summary>
    ''' Called from Shown and from every change handler. Test and Export are enabled only when the
    ''' shared check passes, and always stay disabled before construction ends.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim result As Boolean = True

        If _constructorDone Then
            result = ValidateInput(Export)
        Else
            result = False
        End If

        Me.TlbMainTest.Enabled = result
        Me.TlbMainExport.Enabled = result

        Return result
    End Function

    ''' <summary>
    ''' Requires a non-blank subject, at least one template path, a sender address and a server
    ''' address and a recipient e-mail field. The recipient display-name field, the port and the
    ''' credentials are not checked here.
    ''' </summary>
    Private Shared Function ValidateInput(export As ExportEmailSmtp) As Boolean
        Dim result As Boolean = True

        If String.IsNullOrWhiteSpace(export.Subject) Then
            result = False
        End If

        ' In Visual Basic, comparing a string with Nothing treats Nothing as an empty string, so
        ' both Nothing and "" count as missing here. A path of only blanks passes.
        If export.HtmlBodyTemplatePath = Nothing And export.TextBodyTemplatePath = Nothing Then
            result = False
        End If

        If String.IsNullOrWhiteSpace(export.FromEmailAddress) Then
            result = False
        End If

        If String.IsNullOrWhiteSpace(export.SmtpServerAddress) Then
            result = False
        End If

        If export.ToEmailAddressField Is Nothing Then
            result = False
        End If

        Return result
    End Function

    ''' <summary>
    ''' The pattern shared by every handler below: skip during construction and LoadExport, write
    ''' one value into the export, then revalidate so Test and Export follow the new state.
    ''' </summary>
    Private Sub TxtName_TextChanged(sender As Object, e As EventArgs) Handles TxtName.TextChanged
        If _constructorDone And Not _isLoading Then
            _export.Name = TxtName.Text
            Me.ValidateInput()
        End If
    End Sub

    Private Sub TxtDesc_TextChanged(sender As Object, e As EventArgs) Handles TxtDesc.TextChanged
        If _constructorDone And Not _isLoading Then
            _export.Description = TxtDesc.Text
            Me.ValidateInput()
        End If
    End Sub

    Private Sub TxtSubject_TextChanged(sender As Object, e As EventArgs) Handles TxtSubject.TextChanged
        If _constructorDone And Not _isLoading Then
            _export.Subject = TxtSubject.Text
            Me.ValidateInput()
        End If
    End Sub

    Private Sub CntHtmlBody_PathChanged(sender As Object, e As EventArgs) Handles CntHtmlBody.PathChanged
        If _constructorDone And Not _isLoading Then
            ' The export stores the path only. The file is opened at send time by SendEmails.
            _export.HtmlBodyTemplatePath = CntHtmlBody.Path
            Me.ValidateInput()
        End If
    End Sub

    Private Sub CntTextBody_PathChanged(sender As Object, e As EventArgs) Handles CntTextBody.PathChanged
        If _constructorDone And Not _isLoading Then
            _export.TextBodyTemplatePath = CntTextBody.Path
            Me.ValidateInput()
        End If
    End Sub

    Private Sub TxtFromAddressDisplayName_TextChanged(sender As Object, e As EventArgs) Handles TxtFromAddressDisplayName.TextChanged
        If _constructorDone And Not _isLoading Then
            _export.FromDisplayName = TxtFromAddressDisplayName.Text
            Me.ValidateInput()
        End If
    End Sub

    Private Sub TxtFromAddressEmail_TextChanged(sender As Object, e As EventArgs) Handles TxtFromAddressEmail.TextChanged
        If _constructorDone And Not _isLoading Then
            _export.FromEmailAddress = TxtFromAddressEmail.Text
            Me.ValidateInput()
        End If
    End Sub


    Private Sub CmbToAddressDisplayName_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbToAddressDisplayName.SelectedIndexChanged
        If _constructorDone And Not _isLoading Then
            ' SelectedField may be Nothing. GetEntityToSmtpEmailType reads its Id when sending.
            _export.ToDisplayName = CmbToAddressDisplayName.SelectedField
            Me.ValidateInput()
        End If
    End Sub

    Private Sub CmbToAddressEmail_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbToAddressEmail.SelectedIndexChanged
        If _constructorDone And Not _isLoading Then
            _export.ToEmailAddressField = CmbToAddressEmail.SelectedField
            Me.ValidateInput()
        End If
    End Sub

    Private Sub CmbToAddressType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbToAddressType.SelectedIndexChanged
        If _constructorDone And Not _isLoading Then
            ' Relies on the combo items keeping the order To, CC, BCC from
            ' LoadAddressTargetComboBox.
            _export.ToMailToType = CType(CmbToAddressType.SelectedIndex, ExportEmailSmtp.EmailAddressTypeEnum)
            Me.ValidateInput()
        End If
    End Sub

    Private Sub TxtSmtpServerAddress_TextChanged(sender As Object, e As EventArgs) Handles TxtSmtpServerAddress.TextChanged
        If _constructorDone And Not _isLoading Then
            _export.SmtpServerAddress = TxtSmtpServerAddress.Text
            Me.ValidateInput()
        End If
    End Sub

    Private Sub NupSmtpServerPort_ValueChanged(sender As Object, e As EventArgs) Handles NupSmtpServerPort.ValueChanged
        If _constructorDone And Not _isLoading Then
            ' The designer limits the port to 0 through 999999 with no decimals, so the value
            ' always fits an Integer.
            _export.SmtpServerPort = CInt(NupSmtpServerPort.Value)
            Me.ValidateInput()
        End If
    End Sub

    Private Sub ChkSmtpUseSll_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSmtpUseSll.CheckedChanged
        If _constructorDone And Not _isLoading Then
            _export.SmtpUseSsl = ChkSmtpUseSll.Checked
            Me.ValidateInput()
        End If
    End Sub

    Private Sub TxtSmtpUsername_TextChanged(sender As Object, e As EventArgs) Handles TxtSmtpUsername.TextChanged
        If _constructorDone And Not _isLoading Then
            _export.SmtpUsername = TxtSmtpUsername.Text
            Me.ValidateInput()
        End If
    End Sub

#End Region

End Class
