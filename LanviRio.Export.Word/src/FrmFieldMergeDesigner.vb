Imports System.ComponentModel
Imports System.Text
Imports LanviRio.Common
Imports LanviRio.Common.Extern
Imports LanviRio.Common.Helpers
Imports LanviRio.Export.Word.My.Resources
Imports LanviRio.Domain.ExportWordFieldMerge
Imports LanviRio.Settings.Viewer.Local

Partial Public Class FrmFieldMergeDesigner


    '''----------------------------------------------------------------------------------
    ''' <summary>
    ''' //Used for caching dynamic type in manifest's object cache.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const CONST_FIELDMERGE_TYPE_CACHE As String = "EXPORT_FIELDMERGE_EntityToWordFieldMerge_{0}"

    '''----------------------------------------------------------------------------------
    ''' <summary>
    ''' //Used for clearing temp dir.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const CONST_TEMP_DIR_NAME As String = "WordFieldMerge"

    ''' <summary>
    ''' Built with the form itself and the main application id; it is held in a field but nothing
    ''' else in this class reads it.
    ''' </summary>
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.MainApplication)

    ''' <summary>
    ''' Occurs when the export definition is successfully saved.
    ''' </summary>
    Public Event ExportSaved(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Occurs when the export definition is successfully deleted.
    ''' </summary>
    Public Event ExportDeleted(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Caption taken from the designer resources once, after InitializeComponent, so each later
    ''' title is built from this base and not from a title that was already formatted.
    ''' </summary>
    Private ReadOnly formTextSource As String
    ''' <summary>
    ''' Stays False while InitializeComponent and the first LoadExport run. The change handlers
    ''' check it because Export is still Nothing during InitializeComponent, and the first fill of
    ''' the controls must not be written back into the model.
    ''' </summary>
    Private ReadOnly constructorDone As Boolean
    ''' <summary>
    ''' Set only around LoadExport, so that filling the controls from the model does not echo each
    ''' value back into the model and mark it dirty.
    ''' </summary>
    Private isLoading As Boolean

    ''' <summary>
    ''' The order of steps matters here: the manifest must be stored before LoadAvailableFields
    ''' reads its field list, the combo items must exist before LoadExport sets SelectedIndex, and
    ''' formTextSource must be captured before LoadExport formats the title.
    ''' </summary>
    Public Sub New(manifest As LanviRio.Domain.Manifest.IManifest,
                   entities As IEnumerable(Of LanviRio.Domain.Entity.DynamicEntityBase),
                   export As ExportWordFieldMerge)

        MyBase.New()

        '//Set font according to current display magnification settings
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)

        '//This call is required by the designer.
        InitializeComponent()

        '// Scale font for ToolStrip and StatusStrip according to current DPI.
        Dim graphics As System.Drawing.Graphics = Me.CreateGraphics()

        '// Change font size according to current magnification settings
        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        ' The same Graphics object from CreateGraphics supplies the display metrics for all three
        ' scaling calls.
        Helpers.ImageScalingHelper.ScaleToolStrip(TlbMain, graphics)
        Helpers.ImageScalingHelper.ScaleStatusStrip(StaMain, graphics)
        ' Fills ImgImagesScaled from ImgImages using the current display metrics; both lists carry
        ' the same single "column_single.png" key.
        Helpers.ImageScalingHelper.ScaleImageList(ImgImages, ImgImagesScaled, graphics)
        graphics.Dispose()


        '//Add any initialization after the InitializeComponent() call.
        Me._Manifest = manifest
        Me._Entities = entities
        Me._export = export


        ' Caps the name, the description and the template path at 255 characters each.
        TxtName.MaxLength = 255
        TxtDesc.MaxLength = 255
        CntInputTemplate.MaxLength = 255


        '//Set name before populating form with content
        Me.LoadSaveAsTypeComboBox()

        Me.LoadAvailableFields()

        '// Apply all relevant NewLines 
        ApplyNewlines(TlbMain)

        '//Store original Text from designer
        Me.formTextSource = Me.Text

        '//populate form with content
        Me.LoadExport()

        '//Only start performing certain actions when form is fully loaded. This ensures that form does not respond to first change in form content.
        Me.constructorDone = True

    End Sub

#Region "Class level variables to hold current exportword and the settings entities"


    Private _Manifest As LanviRio.Domain.Manifest.IManifest
    Public ReadOnly Property Manifest As LanviRio.Domain.Manifest.IManifest
        Get
            Return Me._Manifest
        End Get
    End Property


    Private _Entities As IEnumerable(Of LanviRio.Domain.Entity.DynamicEntityBase)
    Public ReadOnly Property Entities As IEnumerable(Of LanviRio.Domain.Entity.DynamicEntityBase)
        Get
            Return Me._Entities
        End Get
    End Property

    ''' <summary>
    ''' Declared WithEvents, so assigning a new instance in NewExport or RefreshExport moves the
    ''' MarkedDirty subscription (SetDirtyState) to that instance and drops it from the old one.
    ''' </summary>
    Private WithEvents _export As ExportWordFieldMerge
    Public ReadOnly Property Export As ExportWordFieldMerge
        Get
            Return Me._export
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Validation results produced by underlying exporter logic. Use this to generate new error or warning to present the user upon export completion.
    ''' </summary>
    ''' <remarks></remarks>
    Private _ValidationResult As New ValidationResult

    ''' <summary>
    ''' Validation results produced by underlying exporter logic. Use this to generate new error or warning to present the user upon export completion.
    ''' </summary>
    Public ReadOnly Property ValidationResult As ValidationResult
        Get
            ' Nothing in this class adds rules to this result; StartExport reports through its own
            ' local result and the merger's result.
            Return Me._ValidationResult
        End Get
    End Property

#Region "Form management"

    ''' <summary>
    ''' Also reached through Ctrl+N and after a delete. A Yes answer saves before the export is
    ''' replaced, No discards the changes, and Cancel leaves everything as it is.
    ''' </summary>
    Private Sub NewExport() Handles TlbMainNew.Click

        '//Prompt user for save
        If Me.Export.IsDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then

            Dim result As DialogResult = MessageBoxHelper.ShowMessageboxDirtyData(True)

            '//If the user presses Cancel, don't save
            If result = Windows.Forms.DialogResult.Cancel Then
                Exit Sub '//User cancelled
            ElseIf result = Windows.Forms.DialogResult.Yes Then
                SaveExport()
            End If

        End If

        '//Create New export
        Me._export = New ExportWordFieldMerge

        '//Populate form with content
        Me.LoadExport()

    End Sub

    ''' <summary>
    ''' Also called by the closing helper's SaveChanges event and by Ctrl+S. It saves the current
    ''' export through the repository for this manifest and then puts the toolbar, the status label
    ''' and the title into the saved state.
    ''' </summary>
    Private Sub SaveExport() Handles TlbMainSave.Click

        '// Get repository
        Dim repo As LanviRio.Domain.ExportWordFieldMerge.IExportWordFieldMergeRepository = DAL.Factory.GetExportWordFieldMergeRepositoryInstance(Me.Manifest)

        '// Save
        repo.Save(Me._export)

        ' Dirty marker off; delete and refresh are enabled, matching how LoadExport treats an
        ' export that is not new.
        StaMainIsDirty.Enabled = False
        TlbMainDelete.Enabled = True
        TlbMainRefresh.Enabled = True

        '//Set title
        Me.Text = FormTitleHelper.FormatTitle(Me.formTextSource, Me.Export.IsNew(), Me.Export.ToDisplayString, Me.Export.Id)

        '// Raise event
        RaiseEvent ExportSaved(Me, New EventArgs)
    End Sub

    ''' <summary>
    ''' Reloads the stored copy by Id and throws away any unsaved edits without asking.
    ''' </summary>
    Private Sub RefreshExport() Handles TlbMainRefresh.Click
        '//Load data from db for the current export id
        Dim reloadedExport As ExportWordFieldMerge = DAL.Factory.GetExportWordFieldMergeRepositoryInstance(Me.Manifest).GetBy(Me._export.Id)

        If reloadedExport Is Nothing Then
            MessageBox.Show(LangResource.TheWordFieldMergeIsNoLongerPresentInTheDatabase, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The record has gone from the store, so the form falls back to a blank new export and
            ' does not keep showing stale data.
            reloadedExport = New ExportWordFieldMerge
        End If

        '//Update originally cached item
        Me._export = reloadedExport
        LoadExport()
    End Sub

    ''' <summary>
    ''' After deleting, a blank export is loaded, so the form is already
    ''' cleared when ExportDeleted is raised.
    ''' </summary>
    Private Sub DeleteExport() Handles TlbMainDelete.Click

        If MessageBox.Show(LangResource.DoYouWantToDeleteThisWordFieldMerge, LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then

            '//Delete
            DAL.Factory.GetExportWordFieldMergeRepositoryInstance(Me.Manifest).Delete(Me._export)
            '//New object instance
            Me._export = New ExportWordFieldMerge
            Me.LoadExport()
            RaiseEvent ExportDeleted(Me, New EventArgs())
        End If

    End Sub

    Private Sub StartExport() Handles TlbMainExport.Click

        StartExport(Me.Manifest, Me.Export, Me.Entities)

    End Sub

    ''' <summary>
    ''' Shared so the merge can run without opening the designer. It checks the input, checks that
    ''' Word can be found, picks the output folder, runs the merge behind a loading dialog, can open
    ''' the result, and returns whether the merge result was valid.
    ''' </summary>
    Public Shared Function StartExport(manifest As LanviRio.Domain.Manifest.IManifest,
                                       export As ExportWordFieldMerge,
                                       entities As IEnumerable(Of LanviRio.Domain.Entity.DynamicEntityBase)) As Boolean

        If entities Is Nothing OrElse Not entities.Any() Then
            MessageBox.Show(LangResource.NoEntitiesProvidedExportWillBeAborted, LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' No records were given, so the merge is skipped after an information message and the
            ' caller gets True.
            Return True
        End If

        '//Test if Word is installed so we can show a friendly message at wrong place where word is not in program files
        '//Otherwise an 'Unhandled Exception' message will pop up to the user (the team-no does not know words is not installed for some reason -> uhandeled exception)
        Dim locator As New WordLocator
        If Not locator.TryLocate Then

            Dim validationResult As New ValidationResult
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.FieldMerge, LangResource.CouldNotFindMicrosoftWordOnThisComputerMakeSureWordDesktopApplicationIsInstalled))
            Using frm As New LanviRio.UI.Components.FrmValidationResults(validationResult, LangResource.NA, LangResource.WordFieldMergeExport)
                frm.ShowDialog()
            End Using
            ' Word was not found, so the reason is shown in the results dialog and False is
            ' returned before any folder is cleared or created.
            Return False

        End If

        ' With a temp path the folder is emptied and recreated without asking. Otherwise the user
        ' picks a folder, and cancelling that dialog gives Nothing.
        Dim outputDirPath As String
        If export.UseTempPath Then
            '//Clear temp
            TempManager.TryClear(CONST_TEMP_DIR_NAME)
            '//Creates the full path if it does not exists, returns an empty string if it can't be created
            outputDirPath = TempManager.Create(CONST_TEMP_DIR_NAME)
        Else
            outputDirPath = BrowsePath()
        End If

        ' An empty temp path or a cancelled folder dialog ends the export here with False.
        If String.IsNullOrWhiteSpace(outputDirPath) Then
            Return False
        End If

        ' Assigned inside ExportWork through the ByRef parameter of the lambda, and read again
        ' here once the loading dialog has closed.
        Dim fieldMergeEx As BaseEntityToWordFieldMerge = Nothing

        ' Progress(Of Double) captures the current synchronization context when it is built here,
        ' so its reports are raised back on the thread that created it.
        Dim progess As New Progress(Of Double)
        Using frmLoading As New LanviRio.UI.Components.FrmLoading(Sub() ExportWork(fieldMergeEx, progess, manifest, entities, export, outputDirPath), progess)
            frmLoading.ShowDialog()
        End Using

        '//If export was successful: Open file (if necessary)
        If fieldMergeEx.ValidationResult.Valid And export.OpenAfterExport And entities.Any Then

            ' By default the output folder itself is opened. With exactly one record the single
            ' output file is opened instead; for example, three records open the folder.
            Dim pathToOpen As String = outputDirPath

            '//Select first file to open
            If entities.Count = 1 Then
                pathToOpen = fieldMergeEx.FirstOutputFile
            End If

            '//Open generated file in external process.
            '//Only 1 file is supported for now
            Try

                Dim p As New ProcessStartHelper(False, Nothing, pathToOpen)
                p.Start()

            Catch ex As Exception

                ' A failure to launch the file is added to the merge result, so the valid flag
                ' changes and the results dialog below is shown.
                fieldMergeEx.ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.FieldMerge, String.Format(LangResource.ErrorWhenLaunchingExportedFile0, pathToOpen)))

            End Try

        End If

        ' Holding Shift while the export runs shows the results dialog even after a successful
        ' merge.
        If Not fieldMergeEx.ValidationResult.Valid Or My.Computer.Keyboard.ShiftKeyDown Then
            '//Prompt user if something went wrong, but show result regardless if shift key is pressed
            Using frm As New UI.Components.FrmValidationResults(fieldMergeEx.ValidationResult, outputDirPath, LangResource.WordFieldMergeExport)
                frm.ShowDialog()
            End Using

        End If

        Return fieldMergeEx.ValidationResult.Valid
    End Function

    ''' <summary>
    ''' The merger is created by reflection, so the generated type needs a constructor taking
    ''' (manifest, entities, export, outputDirPath) in that order. Its ProgressChanged percentage is
    ''' sent on as a Double to the loading dialog.
    ''' </summary>
    Private Shared Sub ExportWork(ByRef fieldMergeEx As BaseEntityToWordFieldMerge,
                                  progress As IProgress(Of Double),
                                  manifest As LanviRio.Domain.Manifest.IManifest,
                                  entities As IEnumerable(Of LanviRio.Domain.Entity.DynamicEntityBase),
                                  export As ExportWordFieldMerge,
                                  outputDirPath As String)

        '//Get dynamic entity to word field merge type
        Dim t As Type = GetEntityToWordFieldMergeType(manifest)

        '//Create instance
        fieldMergeEx = DirectCast(Activator.CreateInstance(t, New Object() {manifest, entities, export, outputDirPath}), BaseEntityToWordFieldMerge)

        '//Add event handler
        AddHandler fieldMergeEx.ProgressChanged, Sub(sender As Object, e As ProgressChangedEventArgs) progress.Report(e.ProgressPercentage)
        Try
            fieldMergeEx.Export()
        Finally
            fieldMergeEx.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Builds the generated merger type once for each entity definition name and keeps it in the
    ''' manifest's DynamicObjectCache. For example, a definition named Customer is stored under
    ''' "EXPORT_FIELDMERGE_EntityToWordFieldMerge_Customer", and later exports reuse it.
    ''' </summary>
    Private Shared Function GetEntityToWordFieldMergeType(manifest As LanviRio.Domain.Manifest.IManifest) As Type
        '//Create cache key
        Dim cacheKey As String = String.Format(CONST_FIELDMERGE_TYPE_CACHE, manifest.EntityDefinition.Name)

        '//Find existing or created cached template type
        If manifest.DynamicObjectCache.ContainsKey(cacheKey) Then
            '//Use from cache
            Return DirectCast(manifest.DynamicObjectCache(cacheKey), Type)
        Else

            '//Create new wrapper type
            Dim manifestCsvExporterTypeLoader As New EntityToWordFieldMergeLoader(manifest, manifest.EntityType)
            Dim loadedType As Type = manifestCsvExporterTypeLoader.GetEntityToWordFieldMergeType()

            '//Store generated type to manifest
            manifest.DynamicObjectCache.Add(cacheKey, loadedType)

            Return loadedType

        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when the dialog is closed with anything other than OK; StartExport treats
    ''' that as an aborted export.
    ''' </summary>
    Public Shared Function BrowsePath() As String

        '//Browse for target directory
        Using browse As New FolderBrowserDialog
            If browse.ShowDialog <> System.Windows.Forms.DialogResult.OK Then
                Return Nothing
            End If

            Return browse.SelectedPath
        End Using
    End Function

    ''' <summary>
    ''' Pushes every Export property into the controls with isLoading raised, then sets the title,
    ''' enables delete and refresh only for an export that has been saved, and clears the dirty
    ''' marker.
    ''' </summary>
    Private Sub LoadExport()

        Me.isLoading = True

        TxtName.Text = Export.Name
        TxtDesc.Text = Export.Description
        CntInputTemplate.Path = Export.TemplatePath
        ChkOpenAfterExport.Checked = Export.OpenAfterExport
        ChkOutputInTempLocation.Checked = Export.UseTempPath

        '// Set the SaveAsType selected index
        Select Case Export.SaveAsType
            ' Maps SaveAsType to a combo index (0 is DOCX, 1 is PDF); any other value shows DOCX.
            ' This depends on LoadSaveAsTypeComboBox adding the items in this order.
            Case 0
                Me.CmbOutputFormat.SelectedIndex = 0
            Case 1
                Me.CmbOutputFormat.SelectedIndex = 1
            Case Else
                Me.CmbOutputFormat.SelectedIndex = 0
        End Select

        '//Set title
        Me.Text = FormTitleHelper.FormatTitle(Me.formTextSource, Me.Export.IsNew(), Me.Export.ToDisplayString, Me.Export.Id)

        '//Deactivate delete if new
        TlbMainDelete.Enabled = Not Me.Export.IsNew
        TlbMainRefresh.Enabled = Not Me.Export.IsNew

        '//Status
        StaMainIsDirty.Enabled = False
        Me.isLoading = False

    End Sub

    ''' <summary>
    ''' Raised by the export model itself, so any property change from the control handlers lights
    ''' the dirty marker.
    ''' </summary>
    Private Sub SetDirtyState() Handles _export.MarkedDirty
        StaMainIsDirty.Enabled = True
    End Sub

    ''' <summary>
    ''' KeyPreview is on in the designer, so these shortcuts fire even while a child control has
    ''' focus. F5 is checked without any modifier test.
    ''' </summary>
    Private Sub HotKeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.ControlOnly And e.KeyCode = Keys.N Then '//New
            NewExport()
        ElseIf e.ControlOnly And e.KeyCode = Keys.S Then '//Save
            SaveExport()
        ElseIf e.ControlOnly And e.KeyCode = Keys.Delete And TlbMainDelete.Enabled Then '//Delete
            DeleteExport()
        ElseIf e.ControlOnly And e.KeyCode = Keys.E Then '//Export
            StartExport()
        ElseIf e.KeyCode = Keys.F5 And TlbMainRefresh.Enabled Then '//Refresh
            RefreshExport()
        End If
    End Sub

    ''' <summary>
    ''' With no unsaved changes, or with the confirmation setting off, closing goes ahead without a
    ''' prompt.
    ''' </summary>
    Private Sub FrmTableDesigner_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        '//Only try to save if data is dirty, AND user has not opted to skip this question.
        If Me.Export.IsDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then

            ' The helper receives the closing event args; SaveExport is attached as its
            ' SaveChanges handler.
            Dim formClosingHelper As New Helpers.FormClosingHelper(Me)

            '//Add event handler if the user wants to save the data
            AddHandler formClosingHelper.SaveChanges, AddressOf SaveExport

            formClosingHelper.OnClosing(sender, e)

        End If
    End Sub

    Private Sub FrmTabletDesigner_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        Me.ClampSizeWithinCurrentScreen()

    End Sub

#End Region

#Region "Context specific methods"

    ''' <summary>
    ''' The keys are SaveAsType values and also the combo indexes, so the entries and their order
    ''' must stay in step with LoadExport and CmbOutputFormat_SelectedIndexChanged.
    ''' </summary>
    Public Shared Function GetSaveAsTypeDisplayNames() As Dictionary(Of Integer, String)

        Return New Dictionary(Of Integer, String) From {
            {0, "DOCX"},
            {1, "PDF"}
        }
    End Function

    Private Sub LoadSaveAsTypeComboBox()
        Dim lookups As Dictionary(Of Integer, String) = GetSaveAsTypeDisplayNames()

        CmbOutputFormat.Items.Clear()
        CmbOutputFormat.Items.Add(lookups.Item(0))
        CmbOutputFormat.Items.Add(lookups.Item(1))
    End Sub

    ''' <summary>
    ''' Three fixed date and time placeholders come first, then one row for each entity field
    ''' showing its name and the placeholder built from its Id.
    ''' </summary>
    Private Sub LoadAvailableFields()
        LstSupportedFields.Items.Clear()
        LstSupportedFields.Items.Add(New ListViewItem(LangResource.CurrentDateBrackets)).SubItems.Add("%CurrentDate%")
        LstSupportedFields.Items.Add(New ListViewItem(LangResource.CurrentTimeBrackets)).SubItems.Add("%CurrentTime%")
        LstSupportedFields.Items.Add(New ListViewItem(LangResource.CurrentDateTimeBrackets)).SubItems.Add("%CurrentDateTime%")

        For Each fieldDef In Manifest.EntityDefinition.Fields
            Dim item As New ListViewItem(fieldDef.Name)
            item.SubItems.Add(EntityToWordFieldMergeLoader.FormatPlaceholder(fieldDef.Id))
            LstSupportedFields.Items.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' Copy available fields to clipboard.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CopyAvailableFieldsToClipboard() Handles BtnCopyToClipboard.Click
        ' Each row becomes one line of "name<Tab>placeholder", for example the current-date row
        ' followed by a tab and %CurrentDate%.
        Dim message As New StringBuilder

        '//Create text from list items
        For Each itm As ListViewItem In LstSupportedFields.Items
            message.Append(itm.Text)
            message.Append(vbTab)
            message.Append(itm.SubItems(1).Text)
            message.AppendLine()
        Next

        ' The clipboard can be held by another process; any exception here becomes a warning
        ' message and is not thrown on.
        Try
            My.Computer.Clipboard.Clear()
            My.Computer.Clipboard.SetText(message.ToString)

        Catch ex As Exception

            MessageBox.Show(My.Resources.LangResource.UnableToCopyTextToClipboard, LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End Try


    End Sub

    ''' <summary>
    ''' This handler and the ones below write one control value into Export, only after construction
    ''' and outside LoadExport.
    ''' </summary>
    Private Sub TxtName_TextChanged(sender As Object, e As EventArgs) Handles TxtName.TextChanged
        If Me.constructorDone And Not Me.isLoading Then
            Me.Export.Name = TxtName.Text
        End If
    End Sub
    Private Sub TxtDesc_TextChanged(sender As Object, e As EventArgs) Handles TxtDesc.TextChanged
        If Me.constructorDone And Not Me.isLoading Then
            Me.Export.Description = TxtDesc.Text
        End If
    End Sub

    Private Sub CntInputTemplate_PathChanged(sender As Object, e As EventArgs) Handles CntInputTemplate.PathChanged
        If Me.constructorDone And Not Me.isLoading Then
            Me.Export.TemplatePath = CntInputTemplate.Path
        End If
    End Sub

    Private Sub CmbOutputFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbOutputFormat.SelectedIndexChanged
        If Me.constructorDone And Not Me.isLoading Then
            ' The selected index is cast directly to SaveAsTypeEnum, so the item order must match
            ' the enum values: index 1 gives PDF.
            Me.Export.SaveAsType = CType(CmbOutputFormat.SelectedIndex, ExportWordFieldMerge.SaveAsTypeEnum)
        End If
    End Sub

    Private Sub ChkOutputInTempLocation_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOutputInTempLocation.CheckedChanged
        If Me.constructorDone And Not Me.isLoading Then
            Me.Export.UseTempPath = ChkOutputInTempLocation.Checked
        End If
    End Sub

    Private Sub ChkOpenAfterExport_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOpenAfterExport.CheckedChanged
        If Me.constructorDone And Not Me.isLoading Then
            Me.Export.OpenAfterExport = ChkOpenAfterExport.Checked
        End If
    End Sub

#End Region


End Class
