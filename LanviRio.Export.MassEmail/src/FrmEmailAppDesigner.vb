Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Export.MassEmail.My.Resources
Imports LanviRio.DAL
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportEmailApp
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Settings.Viewer.Local
Imports LanviRio.UI.Components

''' <summary>
''' Dialog for editing one ExportEmailApp at a time. The form keeps a single current export in
''' _export; every control change writes straight into it, and toolbar buttons and hot keys swap,
''' save, reload or delete that instance through the repository from Factory.
''' </summary>
Public Class FrmEmailAppDesigner
#Region " Control flow "

    ''' <summary>
    ''' Raised after every save, including saves started from the New prompt or the closing prompt,
    ''' so listeners can refresh their list of exports.
    ''' </summary>
    Public Event ExportSaved(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised only after the user confirms deletion and the form has already switched to a fresh,
    ''' unsaved export.
    ''' </summary>
    Public Event ExportDeleted(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region " Election helps "

    'provide F1 help
    Private ReadOnly FormHelp As FormHelpHelper = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)

#End Region

#Region " Fixed text "

    ''' <summary>
    ''' Holds the title as set in the Designer, so FormatTitle always starts from the same base text
    ''' rather than from a title it already formatted.
    ''' </summary>
    Private ReadOnly formTextSource As String

#End Region

#Region " Loading "

    ''' <summary>
    ''' Stays False until the constructor's last line. While it is False, every change handler
    ''' ignores events raised while controls are created, combos are filled and the first export is
    ''' loaded.
    ''' </summary>
    Private ReadOnly constructorDone As Boolean
    ''' <summary>
    ''' Set only for the length of LoadExport. It stops the change handlers from writing control
    ''' values back into _export, which would otherwise mark it dirty.
    ''' </summary>
    Private isLoading As Boolean

#End Region

#Region " Config "

    Public ReadOnly Property Manifest As IManifest
    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
    ''' <summary>
    ''' Declared WithEvents so that each assignment moves the MarkedDirty handler to the new
    ''' instance; New, Refresh and the constructor all rely on this.
    ''' </summary>
    Private WithEvents _export As ExportEmailApp
    ''' <summary>
    ''' Returns the same object as _export, so after New or Refresh callers see the replacement
    ''' instance, not the one passed in.
    ''' </summary>
    Public ReadOnly Property Export As ExportEmailApp
        Get
            Return _export
        End Get
    End Property

#End Region

#Region " Export "

    Private ReadOnly _ValidationResult As New ValidationResult
    Public ReadOnly Property ValidationResult As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

#End Region

#Region " Constructor "

    Public Sub New(ByVal manifest As IManifest, ByVal entities As IEnumerable(Of DynamicEntityBase), ByVal export As ExportEmailApp)
        'This should go before InitializeComponent
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)
        InitializeComponent()

        'scale icons to dpi
        Dim g As Drawing.Graphics = CreateGraphics()
        ' The toolbar font is adjusted separately from the form font before its images are scaled.
        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        ImageScalingHelper.ScaleToolStrip(TlbMain, g)
        ImageScalingHelper.ScaleStatusStrip(StaMain, g)
        ImageScalingHelper.ScaleImageList(ImgImages, ImgImagesScaled, g)
        g.Dispose()

        ' Assigns the backing fields of the read-only auto-properties Manifest and Entities.
        _Manifest = manifest
        _Entities = entities
        _export = export

        ' set max length of textboxes
        TxtName.MaxLength = 255
        ' All four text boxes share the same 255-character limit.
        TxtDesc.MaxLength = 255
        TxtSubject.MaxLength = 255
        TxtBody.MaxLength = 255

        'filter displayed fields
        CmbEmailField.Fields = manifest.EntityDefinition.Fields
        ' The field combo is filled only from this manifest's entity definition. An export's Field
        ' is selectable only if it is among these fields.
        CmbEmailField.LoadFields()

        ' The combos must be filled before LoadExport, because LoadExport selects items by index
        ' and an empty combo has no index 0 to select.
        LoadEmailApplicationComboBox()
        LoadAddressTargetComboBox()
        ApplyNewlines(TlbMain)

        'store form text as set in Designer
        formTextSource = Me.Text

        'fill the controls with the passed export
        LoadExport()
        ' Set last so that handler events fired by LoadExport above are ignored even apart from
        ' isLoading.
        constructorDone = True
    End Sub

#End Region

#Region " Export operations "

    ''' <summary>
    ''' Also reached through Ctrl+N. Cancel leaves the current export
    ''' untouched, Yes saves it first, and No discards its changes.
    ''' </summary>
    Private Sub NewExport() Handles TlbMainNew.Click
        'lead with a confirm if needed
        If (_export.IsDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation) Then
            'prompt user to save first if needed
            Dim result = MessageBoxHelper.ShowMessageboxDirtyData(True)
            If (result = DialogResult.Cancel) Then
                Return
            ElseIf (result = DialogResult.Yes) Then
                SaveExport()
            End If
        End If

        'create a new export
        _export = New ExportEmailApp(Manifest.EntityDefinition.DisplayNameField)

        'load in controls
        LoadExport()
    End Sub

    ''' <summary>
    ''' Saves unconditionally, even when nothing is dirty. Afterwards the delete and refresh buttons
    ''' are enabled because the export now exists in storage.
    ''' </summary>
    Private Sub SaveExport() Handles TlbMainSave.Click
        'save export first to obtain an id when new
        Factory.GetExportEmailAppRepositoryInstance(Manifest).Save(_export)

        'update controls for existing export
        StaMainIsDirty.Enabled = False
        TlbMainDelete.Enabled = True
        TlbMainRefresh.Enabled = True

        ' Uses the export's Id and IsNew as they are after the save, so a new export's title gains
        ' its stored id.
        Me.Text = FormTitleHelper.FormatTitle(formTextSource, Export.IsNew, Export.ToDisplayString, Export.Id)

        RaiseEvent ExportSaved(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Reloads by Id and drops unsaved edits without asking.
    ''' </summary>
    Private Sub RefreshExport() Handles TlbMainRefresh.Click
        'reload the currently selected Export so message is shown when deleted
        Dim reloadedExport As ExportEmailApp = Factory.GetExportEmailAppRepositoryInstance(Manifest).GetBy(_export.Id)
        ' When the export was removed elsewhere, the user is told so and the form falls back to a
        ' blank export rather than keeping stale data.
        If (reloadedExport Is Nothing) Then
            MessageBox.Show(LangResource.TheEmailApplicationIsNoLongerPresentInTheDatabase,
                            LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            reloadedExport = New ExportEmailApp(Manifest.EntityDefinition.DisplayNameField)
        End If

        _export = reloadedExport

        'load in controls
        LoadExport()
    End Sub

    ''' <summary>
    ''' Only a Yes answer deletes; any other answer does nothing.
    ''' </summary>
    Private Sub DeleteExport() Handles TlbMainDelete.Click

        If (MessageBox.Show(LangResource.DoYouWantToDeleteThisEmailApplication,
                            LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes) Then
            'delete the EmailApp
            Factory.GetExportEmailAppRepositoryInstance(Manifest).Delete(_export)

            'create a new export
            _export = New ExportEmailApp(Manifest.EntityDefinition.DisplayNameField)
            LoadExport()

            RaiseEvent ExportDeleted(Me, New EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Runs the shared export with this form's manifest, current export and the entities passed at
    ''' construction. The Boolean result is ignored here.
    ''' </summary>
    Private Sub StartExport() Handles TlbMainExport.Click
        StartExport(Manifest, Export, Entities)
    End Sub

    ''' <summary>
    ''' Called from outside the viewer
    ''' </summary>
    Public Shared Function StartExport(ByVal manifest As IManifest,
                                       ByVal export As ExportEmailApp,
                                       ByVal entities As IEnumerable(Of DynamicEntityBase)) As Boolean
        ' With no entities, the user gets an informational message and the function returns True
        ' without creating a writer.
        If (entities Is Nothing OrElse Not entities.Any) Then
            MessageBox.Show(LangResource.NoEntitiesProvidedExportWillBeAborted,
                            LangResource.Message,
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        End If

        ' BaseEntityToEmailApp does the work; the result is that writer's ValidationResult.Valid
        ' after Export returns.
        Dim writer = New BaseEntityToEmailApp(manifest, entities, export)
        writer.Export()
        Return writer.ValidationResult.Valid
    End Function

#End Region

#Region " Control state handling "

    ''' <summary>
    ''' Copies every export property into its control, then resets the title, the buttons and the
    ''' dirty indicator to match the loaded export.
    ''' </summary>
    Private Sub LoadExport()
        'lock the change event handlers with the loading flag to prevent the
        'control from modifying _export while it is loaded with export data
        'Perform after each reload, just for good measure
        isLoading = True

        'fill controls
        TxtName.Text = Export.Name
        TxtDesc.Text = Export.Description
        CmbEmailField.SelectedField = Export.Field
        TxtSubject.Text = Export.Subject
        TxtBody.Text = Export.Body

        ' The stored count is clamped to the control's range of 1 to 999 instead of letting Value
        ' throw. For example, 0 shows as 1 and 1500 shows as 999. The clamped value is not written
        ' back, because isLoading blocks the handler.
        If (Export.AddressesPerEmail > NupAdressesPerMessage.Maximum) Then
            NupAdressesPerMessage.Value = NupAdressesPerMessage.Maximum
        ElseIf (Export.AddressesPerEmail < NupAdressesPerMessage.Minimum) Then
            NupAdressesPerMessage.Value = NupAdressesPerMessage.Minimum
        Else
            NupAdressesPerMessage.Value = Export.AddressesPerEmail
        End If

        ' The indices follow the order of LoadAddressTargetComboBox: To, Cc, Bcc. Unknown values
        ' show To.
        Select Case Export.AddressType

            Case ExportEmailApp.EmailAddressTypeEnum.To_
                CmbAddressTarget.SelectedIndex = 0
            Case ExportEmailApp.EmailAddressTypeEnum.Cc
                CmbAddressTarget.SelectedIndex = 1
            Case ExportEmailApp.EmailAddressTypeEnum.Bcc
                CmbAddressTarget.SelectedIndex = 2

            Case Else
                CmbAddressTarget.SelectedIndex = 0

        End Select

        ' Indices 0 and 1 match the keys of GetEmailApplicationDisplayNames. Any other stored
        ' value shows entry 0.
        Select Case Export.MailToType
            Case 0
                CmbEmailApplication.SelectedIndex = 0

            Case 1
                CmbEmailApplication.SelectedIndex = 1

            Case Else
                CmbEmailApplication.SelectedIndex = 0

        End Select


        'update controls
        Me.Text = FormTitleHelper.FormatTitle(formTextSource, Export.IsNew, Export.ToDisplayString, Export.Id)
        ' A new export has nothing stored to delete or reload.
        TlbMainDelete.Enabled = Not Export.IsNew
        TlbMainRefresh.Enabled = Not Export.IsNew
        StaMainIsDirty.Enabled = False

        'done loading; fire the change events again
        isLoading = False
    End Sub

#End Region

#Region " Support operations "

    ''' <summary>
    ''' Raised by the export whenever a property set from a control marks it dirty; only Save, New,
    ''' Refresh and LoadExport turn the indicator off again.
    ''' </summary>
    Private Sub SetDirtyState() Handles _export.MarkedDirty
        'show user that some changes were not saved yet
        StaMainIsDirty.Enabled = True
    End Sub

    ''' <summary>
    ''' KeyPreview is on, so these keys reach the form even while a text box has focus. Only Ctrl
    ''' plus N, S, Delete or E counts, while F5 works with or without modifiers.
    ''' </summary>
    Private Sub HotKeys(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If (e.ControlOnly And e.KeyCode = Keys.N) Then
            NewExport()
        ElseIf (e.ControlOnly And e.KeyCode = Keys.S) Then
            SaveExport()
        ElseIf (e.ControlOnly And e.KeyCode = Keys.Delete And TlbMainDelete.Enabled) Then
            DeleteExport()
        ElseIf (e.ControlOnly And e.KeyCode = Keys.E) Then
            StartExport()
        ElseIf (e.KeyCode = Keys.F5 And TlbMainRefresh.Enabled) Then
            RefreshExport()
        End If
    End Sub

    ''' <summary>
    ''' The prompt is shown only when the export is dirty and the setting asks for it.
    ''' FormClosingHelper handles the closing args and calls SaveExport when the user chooses to
    ''' save.
    ''' </summary>
    Private Sub FrmTableDesigner_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If (_export.IsDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation) Then
            Dim h = New FormClosingHelper(Me)
            'prompt user to save first is needed
            AddHandler h.SaveChanges, Sub(s, ev) SaveExport()
            h.OnClosing(sender, e)
        End If
    End Sub

    Private Sub FrmTabletDesigner_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        'ensure the dialog window is within screen bounds
        Me.ClampSizeWithinCurrentScreen()
    End Sub

    ''' <summary>
    ''' Shared so other code can show the same names for MailToType values; the keys are the stored
    ''' MailToType numbers.
    ''' </summary>
    Public Shared Function GetEmailApplicationDisplayNames() As Dictionary(Of Integer, String)
        Dim displayNames = New Dictionary(Of Integer, String)
        displayNames.Add(0, LangResource.WindowsDefaultEmailApplication)
        displayNames.Add(1, LangResource.GoogleGMailWebApplication)

        Return displayNames
    End Function

    ''' <summary>
    ''' Items are added in key order, so a combo index equals the MailToType key.
    ''' </summary>
    Private Sub LoadEmailApplicationComboBox()
        Dim displayNames As Dictionary(Of Integer, String) = GetEmailApplicationDisplayNames()

        CmbEmailApplication.Items.Clear()
        CmbEmailApplication.Items.Add(displayNames(0))
        CmbEmailApplication.Items.Add(displayNames(1))
    End Sub

    ''' <summary>
    ''' This order must match the numeric values of EmailAddressTypeEnum, because the change handler
    ''' casts SelectedIndex straight to the enum.
    ''' </summary>
    Private Sub LoadAddressTargetComboBox()
        CmbAddressTarget.Items.Clear()
        CmbAddressTarget.Items.Add(LangResource._To)
        CmbAddressTarget.Items.Add(LangResource.CC)
        CmbAddressTarget.Items.Add(LangResource.BCC)
    End Sub

#End Region

#Region " Control change handling "

    ''' <summary>
    ''' Each change handler has the same guard: it writes through only after construction and
    ''' outside LoadExport.
    ''' </summary>
    Private Sub TxtName_TextChanged(sender As Object, e As EventArgs) Handles TxtName.TextChanged
        If (constructorDone And Not isLoading) Then
            Export.Name = TxtName.Text
        End If
    End Sub

    Private Sub TxtDesc_TextChanged(sender As Object, e As EventArgs) Handles TxtDesc.TextChanged
        If (constructorDone And Not isLoading) Then
            Export.Description = TxtDesc.Text
        End If
    End Sub

    Private Sub CmbEmailField_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CmbEmailField.SelectedIndexChanged
        If (constructorDone And Not isLoading) Then
            Export.Field = CmbEmailField.SelectedField
        End If
    End Sub

    Private Sub CmbEmailApplication_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbEmailApplication.SelectedIndexChanged
        If (constructorDone And Not isLoading) Then
            ' The selected index is stored directly as MailToType, which works because items were
            ' added in key order 0 and 1.
            Export.MailToType = CmbEmailApplication.SelectedIndex
        End If
    End Sub

    Private Sub CmbAddressTarget_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CmbAddressTarget.SelectedIndexChanged
        If (constructorDone And Not isLoading) Then
            ' For example, choosing the third item stores the enum value whose number is 2, which
            ' LoadExport expects to be Bcc.
            Export.AddressType = CType(CmbAddressTarget.SelectedIndex, ExportEmailApp.EmailAddressTypeEnum)
        End If
    End Sub

    Private Sub NupAdressesPerMessage_ValueChanged(sender As Object, e As EventArgs) Handles NupAdressesPerMessage.ValueChanged
        If (constructorDone And Not isLoading) Then
            ' The control's Minimum and Maximum keep this within 1 to 999, so the conversion to
            ' Integer cannot overflow.
            Export.AddressesPerEmail = CType(NupAdressesPerMessage.Value, Integer)
        End If
    End Sub

    Private Sub TxtSubject_TextChanged(sender As Object, e As EventArgs) Handles TxtSubject.TextChanged
        If (constructorDone And Not isLoading) Then
            Export.Subject = TxtSubject.Text
        End If
    End Sub

    Private Sub TxtBody_TextChanged(sender As Object, e As EventArgs) Handles TxtBody.TextChanged
        If (constructorDone And Not isLoading) Then
            Export.Body = TxtBody.Text
        End If
    End Sub

#End Region

End Class
