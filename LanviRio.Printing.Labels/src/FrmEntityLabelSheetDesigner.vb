Imports System.Drawing.Printing
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Printing.Labels.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityLabelsheet
Imports LanviRio.Printing.Common
Imports LanviRio.Printing.Labels.Library.PrintDocuments
Imports LanviRio.UI.Components

Public Class FrmEntityLabelSheetDesigner

#Region " Data members"

    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Labeling)

    ''' <summary>
    ''' Preview document reused on every preview and handed to CntPrintPreviewControl; printing
    ''' builds a separate LabelDocument instead, so a print run never changes what the preview
    ''' control holds.
    ''' </summary>
    Private WithEvents DocLabel As New LabelDocument
    ''' <summary>
    ''' Set only at the end of the constructor; NupCopiesPerLabel_ValueChanged checks it because the
    ''' designer code can raise ValueChanged while _entityLabelSheet is still Nothing.
    ''' </summary>
    Private ReadOnly constructorFinished As Boolean
    ''' <summary>
    ''' Untouched designer title, kept as the template for every later title change in
    ''' LoadEntityLabelSheet and SaveEntityLabelSheet.
    ''' </summary>
    Private ReadOnly formTextSource As String

    Public Event EntityLabelSheetSaved(ByVal sender As Object, ByVal e As EventArgs)
    Public Event EntityLabelSheetDeleted(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region " Constructors"

    ''' <summary>
    ''' Maps a TlbTextField item index to its field; LoadFieldsDropDown fills it in the same order
    ''' as the combobox items, so each index matches the item at that position.
    ''' </summary>
    Private ReadOnly fieldComboBoxIdFieldDict As New Dictionary(Of Integer, IBaseFieldDefinition)

    ''' <summary>
    ''' Construction order matters: fonts are adjusted and images scaled right after
    ''' InitializeComponent, and the manifest, entities and sheet are stored before
    ''' LoadFieldsDropDown and LoadEntityLabelSheet read them through Manifest and EntityLabelSheet.
    ''' formTextSource is captured from the designer title before LoadEntityLabelSheet overwrites
    ''' Text. constructorFinished is set last, so the copies handler ignores value changes raised
    ''' while the controls are being built.
    ''' </summary>
    Public Sub New(ByVal manifest As IManifest, ByVal entities As IEnumerable(Of DynamicEntityBase), ByVal entityLabelSheet As PrintEntityLabelSheet)

        Font = FontSizePercentageHelper.AdjustFont(Font)

        ' This call is required by the designer.
        InitializeComponent()

        ' EntityProjectsheet.Name
        TxtName.MaxLength = 255
        ' EntityProjectsheet.Description
        TxtDescription.MaxLength = 255
        ' EntityProjectsheet.Text
        TxtLabelText.MaxLength = 32767

        NupCopiesPerLabel.Margin = New Padding(3)

        ' One Graphics object serves every scaling call below, so all toolstrips, buttons and
        ' status icons are scaled against the same display.
        Dim gfx As Graphics = CreateGraphics()

        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        TlbMainPreviewZoom.Font = FontSizePercentageHelper.AdjustFont(TlbMainPreviewZoom.Font)
        TlbMainPreviewPrinter.Font = FontSizePercentageHelper.AdjustFont(TlbMainPreviewPrinter.Font)
        TlbMainPreviewPaper.Font = FontSizePercentageHelper.AdjustFont(TlbMainPreviewPaper.Font)

        ImageScalingHelper.ScaleToolStrip(TlbMain, gfx)
        ImageScalingHelper.ScaleToolStrip(TlbLayout, gfx)
        ImageScalingHelper.ScaleToolStrip(TlbText, gfx)
        ImageScalingHelper.ScaleStatusStrip(StaMain, gfx)
        BtnLabelsheetBrowse.Image = ImageScalingHelper.ScaleImage(BtnLabelsheetBrowse.Image, gfx)
        BtnLabelsheetEdit.Image = ImageScalingHelper.ScaleImage(BtnLabelsheetEdit.Image, gfx)
        BtnPreconfiguredPrinterBrowse.Image = ImageScalingHelper.ScaleImage(BtnPreconfiguredPrinterBrowse.Image, gfx)

        ' These read-only images must exist before LoadEntityLabelSheet runs, because its
        ' validation step places them on the warning pictureboxes.
        imgErrorScaled = ImageScalingHelper.ScaleImage(My.Resources.BitmapResource._error, gfx)
        imgSuccesScaled = ImageScalingHelper.ScaleImage(My.Resources.BitmapResource.accept_button, gfx)
        gfx.Dispose()

        TlbMain.ApplyNewlines()

        ' The controller drives both toolbar comboboxes and raises the block, release and
        ' validation events handled further down; it is wired before the sheet is loaded.
        PrinterPaperSelection.PrinterCombobox = TlbMainPreviewPrinter
        PrinterPaperSelection.PaperCombobox = TlbMainPreviewPaper
        PrinterPaperSelection.ParentForm = Me

        TlbMainPreviewZoom.LoadZoomLevels()

        _Manifest = manifest
        _Entities = entities
        _entityLabelSheet = entityLabelSheet
        CmbSortField.Fields = manifest.EntityDefinition.Fields
        CmbSortField.LoadFields()
        CmbSortOrder.InitializeItems()

        formTextSource = Text
        LoadFieldsDropDown()
        LoadEntityLabelSheet()
        ' Zoom levels are loaded first, so index 0 is the first entry of that list.
        TlbMainPreviewZoom.SelectedIndex = 0

        constructorFinished = True

    End Sub

#End Region

#Region " Public Member properties"

    Private _Manifest As IManifest
    Public ReadOnly Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Private _Entities As IEnumerable(Of DynamicEntityBase)
    Public ReadOnly Property Entities() As IEnumerable(Of DynamicEntityBase)
        Get
            Return _Entities
        End Get
    End Property

    ''' <summary>
    ''' Supplies the printer and paper chosen on the toolbar for preview, printing and the
    ''' preconfigured-printer browse button.
    ''' </summary>
    Private WithEvents PrinterPaperSelection As New PrinterPaperSelectionController

#End Region

#Region " Create, read, update, delete"

    ''' <summary>
    ''' WithEvents rebinds the MarkedDirty and MarkedClean handlers whenever this field is assigned.
    ''' Every new, reloaded or replaced sheet must therefore be stored in this field, so the dirty
    ''' indicator follows the current object.
    ''' </summary>
    Dim WithEvents _entityLabelSheet As PrintEntityLabelSheet
    Public ReadOnly Property EntityLabelSheet() As PrintEntityLabelSheet
        Get
            Return _entityLabelSheet
        End Get
    End Property

    Private ReadOnly _ValidationResult As New ValidationResult
    Public ReadOnly Property ValidationResult() As ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

    ''' <summary>
    ''' If the current sheet is dirty and the dirty-data confirmation setting is on, Cancel aborts.
    ''' Yes saves first and aborts if the save fails. No discards the edits. Only then does a blank
    ''' sheet replace the current one and the controls reload.
    ''' </summary>
    Private Sub NewEntityLabelSheet(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainNew.Click
        If _entityLabelSheet.IsDirty And LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation = True Then
            Dim response As DialogResult = MessageBoxHelper.ShowMessageboxDirtyData(True)
            If response = DialogResult.Cancel Then Exit Sub
            If response = DialogResult.Yes Then
                If SaveEntityLabelSheet(sender, e) = False Then Exit Sub
            End If
        End If
        _entityLabelSheet = New PrintEntityLabelSheet(Manifest.EntityDefinition.DisplayNameField)
        LoadEntityLabelSheet()
    End Sub

    ''' <summary>
    ''' Returns whether the sheet was stored, so New, FormClosing and the hotkeys can act on a
    ''' failed save. A failed validation never reaches the repository. After a save, Delete and
    ''' Refresh are enabled because the sheet now has a stored record.
    ''' </summary>
    Private Function SaveEntityLabelSheet(ByVal sender As Object, ByVal e As EventArgs) As Boolean Handles TlbMainSave.Click
        If ValidateEntityLabelSheet() = False Then
            MessageBox.Show(LangResource.UnableToSaveEntityLabelsheetBecauseValidationFailedSeeValidationErrorsBelow, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            DAL.Factory.GetPrintEntityLabelsheetRepositoryInstance(Manifest).Save(_entityLabelSheet)
            StaMainIsDirty.Enabled = False
            TlbMainDelete.Enabled = True
            TlbMainRefresh.Enabled = True
            Text = FormTitleHelper.FormatTitle(formTextSource, EntityLabelSheet.IsNew, EntityLabelSheet.ToDisplayString, EntityLabelSheet.Id)
            RaiseEvent EntityLabelSheetSaved(Me, New EventArgs)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Only stored sheets can be deleted. After the repository delete, a blank sheet is swapped in
    ''' without a dirty prompt before EntityLabelSheetDeleted is raised to listeners.
    ''' </summary>
    Private Sub DeleteEntityLabelSheet(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainDelete.Click
        If EntityLabelSheet.IsNew = False Then
            If MessageBox.Show(LangResource.DoYouWantToDeleteThisEntityLabelsheet, LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then
                DAL.Factory.GetPrintEntityLabelsheetRepositoryInstance(Manifest).Delete(_entityLabelSheet)
                _entityLabelSheet = New PrintEntityLabelSheet(Manifest.EntityDefinition.DisplayNameField)
                LoadEntityLabelSheet()
                RaiseEvent EntityLabelSheetDeleted(Me, New EventArgs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reloads by Id and discards unsaved edits without any dirty prompt. If the record is gone,
    ''' the user is told and a blank sheet takes its place, so EntityLabelSheet is never left
    ''' Nothing.
    ''' </summary>
    Private Sub RefreshEntityLabelSheet(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainRefresh.Click
        Dim _entityLabelSheetReloaded As PrintEntityLabelSheet = DAL.Factory.GetPrintEntityLabelsheetRepositoryInstance(Manifest).GetBy(_entityLabelSheet.Id)
        If _entityLabelSheetReloaded Is Nothing Then
            MessageBox.Show(LangResource.TheEntityLabelsheetIsNoLongerPresentInTheDatabase, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            _entityLabelSheetReloaded = New PrintEntityLabelSheet(Manifest.EntityDefinition.DisplayNameField)
        End If
        _entityLabelSheet = _entityLabelSheetReloaded
        LoadEntityLabelSheet()
    End Sub

#End Region

#Region " Preview"

    ''' <summary>
    ''' Validation must pass before anything is rendered. The reused DocLabel then takes the current
    ''' label sheet, the toolbar printer and paper, and preview-mode content. InvalidatePreview
    ''' makes the control generate the pages again.
    ''' </summary>
    Private Sub PreviewEntityLabelSheet(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainPreviewShow.Click
        If ValidateEntityLabelSheet() = False Then
            MessageBox.Show(LangResource.UnableToPreviewEntityLabelsheetBecauseValidationFailedSeeValidationErrorsBelow, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        DocLabel.TestPage = False
        DocLabel.LabelSheet = EntityLabelSheet.LabelSheet
        DocLabel.PrinterSettings.PrinterName = PrinterPaperSelection.GetSelectedPrinter()
        DocLabel.DefaultPageSettings.PaperSize = PrinterPaperSelection.GetSelectedPaper()
        DocLabel.Content = GetLabelContent(EntityLabelSheet, True)
        CntPrintPreviewControl.Document = DocLabel
        CntPrintPreviewControl.InvalidatePreview()
        ' After the document finishes printing into the preview, Rows is set to its page count;
        ' for example, three pages show as three rows.
        RemoveHandler DocLabel.EndPrint, AddressOf DocLabel_EndPrint
        AddHandler DocLabel.EndPrint, AddressOf DocLabel_EndPrint
    End Sub

    Private Sub DocLabel_EndPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        CntPrintPreviewControl.Rows = DocLabel.PageCount
    End Sub

    ''' <summary>
    ''' Content is built from the manifest, the records in Entities and the given sheet; the preview
    ''' flag is the only difference between the preview and print calls.
    ''' </summary>
    Private Function GetLabelContent(ByVal p As PrintEntityLabelSheet, ByVal preview As Boolean) As IList(Of Labels.Library.Content.IContent)
        Return (New LabelContentFactory(Manifest, Entities, p) With {.Preview = preview}).GetLabelContent()
    End Function

#End Region

#Region " Print"

    ''' <summary>
    ''' InputBox returns an empty string on Cancel. TryParse then fails and leaves 0, which is
    ''' raised to 1. Other results are clamped to 1..100; for example "250" gives 100, "-3" gives 1
    ''' and "abc" gives 1.
    ''' </summary>
    Public Shared Function AskPrintOffset() As Integer
        Dim startLabelOffset As Integer = 1
        Int32.TryParse(InputBox(LangResource.EnterTheStartPositionOfFirstLabel, LangResource.PrintWithLabelOffset, startLabelOffset.ToString()), startLabelOffset)
        If startLabelOffset < 1 Then startLabelOffset = 1
        If startLabelOffset > 100 Then startLabelOffset = 100
        Return startLabelOffset
    End Function

    Private Sub PrintEntityLabelsheetWithOffset(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainPrintOffset.Click
        PrintEntityLabelsheet(TlbMainPrintOffset, e)
    End Sub

    Private Sub PrintEntityLabelsheetDialogWithOffset(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainPrintDialogOffset.Click
        PrintEntityLabelsheet(TlbMainPrintDialogOffset, e)
    End Sub

    Private Sub PrintEntityLabelsheetPreview(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainPrint.ButtonClick
        PrintEntityLabelsheet(TlbMainPrint, e)
    End Sub

    Private Sub PrintEntityLabelsheetPreviewWithOffset(ByVal sender As Object, ByVal e As EventArgs) Handles TlbMainPrintDialog.ButtonClick
        PrintEntityLabelsheet(TlbMainPrintDialog, e)
    End Sub

    ''' <summary>
    ''' The sender identifies the button. Both offset items ask for a start position. TlbMainPrint
    ''' and TlbMainPrintOffset fix the printer and paper from the toolbar, while the dialog variants
    ''' leave IsPrinterConfigured False for LabelPrinterController. Without a label sheet the method
    ''' returns silently, before any validation.
    ''' </summary>
    Private Sub PrintEntityLabelsheet(ByVal sender As Object, ByVal e As EventArgs)
        If EntityLabelSheet.LabelSheet Is Nothing Then Exit Sub
        If ValidateEntityLabelSheet() = False Then
            MessageBox.Show(LangResource.UnableToPreviewEntityLabelsheetBecauseValidationFailedSeeValidationErrorsBelow, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim labelDoc As New LabelDocument
        labelDoc.LabelSheet = EntityLabelSheet.LabelSheet
        labelDoc.TestPage = False
        If sender Is TlbMainPrintOffset Or sender Is TlbMainPrintDialogOffset Then
            labelDoc.StartLabelOffset = AskPrintOffset()
        End If
        ' A separate sheet object carries only the label sheet, the copies and the printer choice,
        ' so the edited sheet's own preconfigured printer and paper are not used when printing
        ' from this form.
        Dim labelProjectsheet As New PrintEntityLabelSheet
        labelProjectsheet.LabelSheet = EntityLabelSheet.LabelSheet
        labelProjectsheet.CopiesPerLabel = EntityLabelSheet.CopiesPerLabel
        If sender Is TlbMainPrint Or sender Is TlbMainPrintOffset Then
            labelProjectsheet.IsPrinterConfigured = True
            labelProjectsheet.PrinterName = PrinterPaperSelection.GetSelectedPrinter()
            labelProjectsheet.PaperName = PrinterPaperSelection.GetSelectedPaper().PaperName
        Else
            labelProjectsheet.IsPrinterConfigured = False
        End If
        labelDoc.Content = GetLabelContent(EntityLabelSheet, False)
        Dim labelPrinterHelper As New LabelPrinterController
        labelPrinterHelper.Print(labelProjectsheet, labelDoc)
    End Sub

#End Region

#Region " Validation"

    ''' <summary>
    ''' Last result of ValidateEntityLabelSheet, kept so LoadPrintersValidationResult can show it
    ''' together with the printer checks.
    ''' </summary>
    Private entityLabelSheetValidationResult As ValidationResult

    ''' <summary>
    ''' Builds a fresh result on every call and sets each warning icon to error or success. It
    ''' stores the result for merging and shows it in the list. Returns True only when the result
    ''' reports valid.
    ''' </summary>
    Private Function ValidateEntityLabelSheet() As Boolean

        Dim result As New ValidationResult

        ' LabelSheet bestaat
        If EntityLabelSheet.LabelSheet Is Nothing Then
            result.Rules.Add(New ValidationRuleFailed(LangResource.EntityLabelSheet, LangResource.NoLabelSheetFormatSelected))
            SetPictureboxErrorState(PicLabelsheetWarning)
        Else
            SetPictureboxSuccesState(PicLabelsheetWarning)
        End If

        If EntityLabelSheet.FontRaw Is Nothing Then
            ' Font is ingevuld
            result.Rules.Add(New ValidationRuleFailed(LangResource.EntityLabelSheet, LangResource.NoFontSelected))
            SetPictureboxErrorState(PicFontWarning)
        Else
            ' GetFont can throw for stored font data it cannot turn into a font; the exception is
            ' attached to the failed rule and the font icon turns red.
            Dim fontCreated As Boolean = False
            Try
                EntityLabelSheet.GetFont()
                fontCreated = True
            Catch ex As Exception
                result.Rules.Add(New ValidationRuleFailed(LangResource.EntityLabelSheet, LangResource.ErrorWhenCreatingFontObject, ex))
            End Try
            If fontCreated = True Then
                SetPictureboxSuccesState(PicFontWarning)
            Else
                SetPictureboxErrorState(PicFontWarning)
            End If
        End If

        ' With a preconfigured printer, the paper is checked only once the printer is found; a
        ' missing printer marks both icons as errors.
        If EntityLabelSheet.IsPrinterConfigured = True Then
            Dim ppc As New PrinterPaperController
            Dim printerExists As Boolean = ppc.PrinterExists(EntityLabelSheet.PrinterName)
            If printerExists = False Then
                result.Rules.Add(New ValidationRuleFailed(LangResource.EntityLabelSheet, LangResource.PreConfiguredPrinterWasNotFoundOnThisComputer))
                SetPictureboxErrorState(PicPrinternameWarning)
                SetPictureboxErrorState(PicPapernameWarning)
            Else
                SetPictureboxSuccesState(PicPrinternameWarning)
                Dim paperExists As Boolean = ppc.PaperExists(EntityLabelSheet.PrinterName, EntityLabelSheet.PaperName)
                If paperExists = False Then
                    result.Rules.Add(New ValidationRuleFailed(LangResource.EntityLabelSheet, LangResource.PreConfiguredPrinterWasFoundButPreConfiguredPaperFormatWasNotFoundOnThisComputer))
                    SetPictureboxErrorState(PicPapernameWarning)
                Else
                    SetPictureboxSuccesState(PicPapernameWarning)
                End If
            End If
        Else
            'Kan alles zijn, maar is uitgeschakeld.
            SetPictureboxSuccesState(PicPrinternameWarning)
            SetPictureboxSuccesState(PicPapernameWarning)
        End If

        ' Printername is niet te lang
        Dim printernameMaxLength As Integer = 255
        ' The length checks run after, and apart from, the existence checks. A name over 255
        ' characters therefore turns the icon red even when IsPrinterConfigured is False, or after
        ' the printer was found.
        If EntityLabelSheet.PrinterName IsNot Nothing AndAlso EntityLabelSheet.PrinterName.Length > printernameMaxLength Then
            result.Rules.Add(New ValidationRuleFailed(LangResource.EntityLabelSheet, String.Format(LangResource.PreConfiguredPrinternameIsTooLongMaximumLengthIs0Characters, printernameMaxLength)))
            SetPictureboxErrorState(PicPrinternameWarning)
        End If

        ' Papername is niet te lang
        Dim papernameMaxLength As Integer = 255
        If EntityLabelSheet.PaperName IsNot Nothing AndAlso EntityLabelSheet.PaperName.Length > papernameMaxLength Then
            result.Rules.Add(New ValidationRuleFailed(LangResource.EntityLabelSheet, String.Format(LangResource.PreConfiguredPapernameIsTooLongMaximumLengthIs0Characters, papernameMaxLength)))
            SetPictureboxErrorState(PicPapernameWarning)
        End If

        ' The success rule is added only when no failure was recorded, so the list never shows
        ' success beside errors.
        If result.Valid Then result.Rules.Add(New ValidationRuleSucces(LangResource.EntityLabelSheet, LangResource.SuccesfullyValidatedEntityLabelSheetObject))

        entityLabelSheetValidationResult = result

        CntValidationResultList.ValidationResult = result
        CntValidationResultList.LoadList()

        Return result.Valid

    End Function

    Private ReadOnly imgErrorScaled As Image
    Private ReadOnly imgSuccesScaled As Image

    Private Sub SetPictureboxSuccesState(ByVal pic As PictureBox)
        pic.Image = imgSuccesScaled
    End Sub

    Private Sub SetPictureboxErrorState(ByVal pic As PictureBox)
        pic.Image = imgErrorScaled
    End Sub

#End Region

#Region ""

    ''' <summary>
    ''' Items read like "007 - City" for a field with Id 7 named City, since Id is padded to three
    ''' digits. Both the items and the dictionary are cleared first, so reloading never collides on
    ''' an index key.
    ''' </summary>
    Private Sub LoadFieldsDropDown()
        TlbTextField.Items.Clear()
        fieldComboBoxIdFieldDict.Clear()
        For Each field As IBaseFieldDefinition In Manifest.EntityDefinition.Fields
            Dim fieldComboboxText As String = String.Format("{0} - {1}", field.Id.ToString("000"), field.Name)
            Dim index As Integer = TlbTextField.Items.Add(fieldComboboxText)
            fieldComboBoxIdFieldDict.Add(index, field)
        Next
        If TlbTextField.Items.Count > 0 Then
            TlbTextField.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' While the controller is busy, only zoom and preview are disabled; the print buttons stay as
    ''' they are.
    ''' </summary>
    Private Sub BlockPrintingUI() Handles PrinterPaperSelection.BlockPrintingGUI
        TlbMainPreviewZoom.Enabled = False
        TlbMainPreviewShow.Enabled = False
    End Sub

    Private Sub ReleasePrintingUI() Handles PrinterPaperSelection.ReleasePrintingGUI
        TlbMainPreviewZoom.Enabled = True
        TlbMainPreviewShow.Enabled = True
    End Sub

    ''' <summary>
    ''' The printer rules are appended to a copy of the last sheet rules, so the stored result is
    ''' not modified. The next ValidateEntityLabelSheet call again shows only the sheet rules.
    ''' </summary>
    Private Sub LoadPrintersValidationResult(ByVal sender As Object, ByVal e As ValidationResult) Handles PrinterPaperSelection.ValidationResultAvailable
        If entityLabelSheetValidationResult IsNot Nothing Then
            Dim newValidationResult As New ValidationResult
            For Each rule As IValidationRule In entityLabelSheetValidationResult.Rules
                newValidationResult.Rules.Add(rule)
            Next
            For Each rule As IValidationRule In e.Rules
                newValidationResult.Rules.Add(rule)
            Next
            CntValidationResultList.ValidationResult = newValidationResult
        Else
            CntValidationResultList.ValidationResult = e
        End If
        CntValidationResultList.LoadList()
    End Sub

    Private isLoading As Boolean

    ''' <summary>
    ''' isLoading stops every change handler from writing control values back into the sheet while
    ''' the controls are filled from it. It is cleared only after the final validation. The old
    ''' preview document is detached because it still renders the previous sheet.
    ''' </summary>
    Private Sub LoadEntityLabelSheet()
        isLoading = True
        CmbSortField.SelectedField = EntityLabelSheet.SortField
        CmbSortOrder.SortOrder = EntityLabelSheet.SortOrder
        Text = FormTitleHelper.FormatTitle(formTextSource, EntityLabelSheet.IsNew, EntityLabelSheet.ToDisplayString, EntityLabelSheet.Id)
        TxtName.Text = EntityLabelSheet.Name
        TxtDescription.Text = EntityLabelSheet.Description
        ' CopiesPerLabel must lie within the control's range of 1 to 1000, or NumericUpDown throws
        ' when Value is set.
        NupCopiesPerLabel.Value = EntityLabelSheet.CopiesPerLabel
        ' Font data that cannot be turned into a font leaves the box empty; validation reports it.
        Try
            TxtFont.Text = EntityLabelSheet.GetFont.Name
        Catch ex As Exception
            TxtFont.Text = Nothing
        End Try
        ChkPreconfiguredPrinter.Checked = EntityLabelSheet.IsPrinterConfigured
        TxtPrintername.Text = EntityLabelSheet.PrinterName
        TxtPapername.Text = EntityLabelSheet.PaperName
        TxtLabelText.Text = EntityLabelSheet.Text
        If EntityLabelSheet.LabelSheet IsNot Nothing Then
            TxtLabelsheet.Text = EntityLabelSheet.LabelSheet.Name
        Else
            TxtLabelsheet.Text = Nothing
        End If
        TlbMainDelete.Enabled = Not EntityLabelSheet.IsNew
        TlbMainRefresh.Enabled = Not EntityLabelSheet.IsNew
        TlbLayoutAlignHorLeft.Checked = EntityLabelSheet.TextHorizontalAlignment = Drawing.StringAlignment.Near
        TlbLayoutAlignHorCenter.Checked = EntityLabelSheet.TextHorizontalAlignment = Drawing.StringAlignment.Center
        TlbLayoutAlignHorRight.Checked = EntityLabelSheet.TextHorizontalAlignment = Drawing.StringAlignment.Far
        TlbLayoutAlignVerTop.Checked = EntityLabelSheet.TextVerticalAlignment = Drawing.StringAlignment.Near
        TlbLayoutAlignVerCenter.Checked = EntityLabelSheet.TextVerticalAlignment = Drawing.StringAlignment.Center
        TlbLayoutAlignVerBottom.Checked = EntityLabelSheet.TextVerticalAlignment = Drawing.StringAlignment.Far
        TlbLayoutSizeToFit.Checked = EntityLabelSheet.TextSizeToFit
        CntPrintPreviewControl.Document = Nothing
        CntValidationResultList.ValidationResult = Nothing
        CntValidationResultList.LoadList()
        StaMainIsDirty.Enabled = False
        ValidateEntityLabelSheet()
        isLoading = False
    End Sub

    ''' <summary>
    ''' The dialog opens with the sheet's current font. Validation runs even when the dialog is
    ''' cancelled, so the font icon is always refreshed.
    ''' </summary>
    Private Sub BtnFontBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnFontBrowse.Click
        Dim fd As New FontDialog
        fd.Font = EntityLabelSheet.GetFont()
        If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
            EntityLabelSheet.SetFont(fd.Font)
            TxtFont.Text = fd.Font.Name
        End If
        fd.Dispose()
        ValidateEntityLabelSheet()
    End Sub

    ''' <summary>
    ''' A Nothing result from the browser keeps the current label sheet unchanged.
    ''' </summary>
    Private Sub BtnLabelsheetBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLabelsheetBrowse.Click
        Dim browser As New LabelBrowser
        Dim selectedLabelSheet As ILabelSheet = browser.BrowseLabelSheet()
        If selectedLabelSheet IsNot Nothing Then
            EntityLabelSheet.LabelSheet = selectedLabelSheet
            TxtLabelsheet.Text = selectedLabelSheet.Name
        End If
        ValidateEntityLabelSheet()
    End Sub

    ''' <summary>
    ''' With no label sheet yet, the editor starts from a new LabelSheet. The returned sheet is
    ''' applied only when the editor closes with OK.
    ''' </summary>
    Private Sub BtnLabelsheetEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLabelsheetEdit.Click
        Dim ls As ILabelSheet = EntityLabelSheet.LabelSheet
        If ls Is Nothing Then
            ls = New LabelSheet
        End If
        Using frm As New FrmLabelSheetEditor(ls)
            If frm.ShowDialog = DialogResult.OK Then
                EntityLabelSheet.LabelSheet = frm.Labelsheet
                TxtLabelsheet.Text = frm.Labelsheet.Name
                ValidateEntityLabelSheet()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The toolbar printer and paper comboboxes serve as the picker for the sheet's preconfigured
    ''' printer and paper.
    ''' </summary>
    Private Sub BtnPreconfiguredPrinterBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnPreconfiguredPrinterBrowse.Click
        EntityLabelSheet.PrinterName = PrinterPaperSelection.GetSelectedPrinter()
        EntityLabelSheet.PaperName = PrinterPaperSelection.GetSelectedPaper().PaperName
        TxtPrintername.Text = EntityLabelSheet.PrinterName
        TxtPapername.Text = EntityLabelSheet.PaperName
        ValidateEntityLabelSheet()
    End Sub

    Private Sub BtnPreconfiguredPrinterClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnPreconfiguredPrinterClear.Click
        EntityLabelSheet.PrinterName = Nothing
        EntityLabelSheet.PaperName = Nothing
        TxtPrintername.Text = EntityLabelSheet.PrinterName
        TxtPapername.Text = EntityLabelSheet.PaperName
        ValidateEntityLabelSheet()
    End Sub

    ''' <summary>
    ''' A SelectedIndex of -1 finds no dictionary entry and ends the method. The placeholder goes in
    ''' at the caret without replacing any selected text. For example, with the caret at 6 and a
    ''' 10-character placeholder, the caret ends at 16. Setting Text raises TextChanged, which
    ''' copies the new text into the sheet.
    ''' </summary>
    Private Sub TlbTextAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbTextAdd.Click
        Dim field As IBaseFieldDefinition = Nothing
        fieldComboBoxIdFieldDict.TryGetValue(TlbTextField.SelectedIndex, field)
        If field Is Nothing Then Exit Sub
        Dim CursorPosition As Integer = TxtLabelText.SelectionStart
        Dim placeHolderText As String = BaseEntityToPlaceholderReplace.FieldToPlaceHolderText(field)
        TxtLabelText.Text = TxtLabelText.Text.Insert(CursorPosition, placeHolderText)
        TxtLabelText.SelectionStart = CursorPosition + placeHolderText.Length
    End Sub

    Private Sub ChkPreconfiguredPrinter_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkPreconfiguredPrinter.CheckedChanged
        If isLoading Then Exit Sub
        EntityLabelSheet.IsPrinterConfigured = ChkPreconfiguredPrinter.Checked
        ' In VB, comparing a String with Nothing is also true for an empty string. Turning the
        ' option on with no stored printer and paper therefore fills both from the toolbar through
        ' the browse handler, which also validates.
        If EntityLabelSheet.IsPrinterConfigured = True And EntityLabelSheet.PrinterName = Nothing And EntityLabelSheet.PaperName = Nothing Then
            BtnPreconfiguredPrinterBrowse_Click(sender, e)
        Else
            ValidateEntityLabelSheet()
        End If
    End Sub

    Private Sub TxtName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtName.TextChanged
        If isLoading Then Exit Sub
        EntityLabelSheet.Name = TxtName.Text
    End Sub

    Private Sub TxtDescription_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtDescription.TextChanged
        If isLoading Then Exit Sub
        EntityLabelSheet.Description = TxtDescription.Text
    End Sub

    ''' <summary>
    ''' MarkedDirty and MarkedClean, raised by the current sheet, only switch the status-strip
    ''' indicator on and off.
    ''' </summary>
    Private Sub MarkDirty() Handles _entityLabelSheet.MarkedDirty
        StaMainIsDirty.Enabled = True
    End Sub

    Private Sub MarkClean() Handles _entityLabelSheet.MarkedClean
        StaMainIsDirty.Enabled = False
    End Sub

    Private Sub TxtLabelText_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtLabelText.TextChanged
        If isLoading Then Exit Sub
        EntityLabelSheet.Text = TxtLabelText.Text
    End Sub

    ''' <summary>
    ''' Only a dirty sheet with the confirmation setting on goes through FormClosingHelper. Its
    ''' SaveChanges callback saves and, on failure, sets CancelAssertedFromSaveChanges for the
    ''' helper to act on.
    ''' </summary>
    Private Sub FrmEntityLabelSheetDesigner_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If EntityLabelSheet.IsDirty And LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation = True Then
            Dim closeHelper As New FormClosingHelper(Me)
            AddHandler closeHelper.SaveChanges,
                Sub()
                    If SaveEntityLabelSheet(sender, e) Then
                    Else
                        closeHelper.CancelAssertedFromSaveChanges = True
                    End If
                End Sub
            closeHelper.OnClosing(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' The three buttons act like radio buttons: only the clicked one stays checked, and it maps to
    ''' Near, Center or Far on the sheet.
    ''' </summary>
    Private Sub TlbLayoutAlignHor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbLayoutAlignHorLeft.Click, TlbLayoutAlignHorCenter.Click, TlbLayoutAlignHorRight.Click
        If isLoading Then Exit Sub
        TlbLayoutAlignHorLeft.Checked = sender Is TlbLayoutAlignHorLeft
        TlbLayoutAlignHorCenter.Checked = sender Is TlbLayoutAlignHorCenter
        TlbLayoutAlignHorRight.Checked = sender Is TlbLayoutAlignHorRight
        If sender Is TlbLayoutAlignHorLeft Then EntityLabelSheet.TextHorizontalAlignment = Drawing.StringAlignment.Near
        If sender Is TlbLayoutAlignHorCenter Then EntityLabelSheet.TextHorizontalAlignment = Drawing.StringAlignment.Center
        If sender Is TlbLayoutAlignHorRight Then EntityLabelSheet.TextHorizontalAlignment = Drawing.StringAlignment.Far
    End Sub

    Private Sub TlbLayoutAlignVer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbLayoutAlignVerTop.Click, TlbLayoutAlignVerCenter.Click, TlbLayoutAlignVerBottom.Click
        If isLoading Then Exit Sub
        TlbLayoutAlignVerTop.Checked = sender Is TlbLayoutAlignVerTop
        TlbLayoutAlignVerCenter.Checked = sender Is TlbLayoutAlignVerCenter
        TlbLayoutAlignVerBottom.Checked = sender Is TlbLayoutAlignVerBottom
        If sender Is TlbLayoutAlignVerTop Then EntityLabelSheet.TextVerticalAlignment = Drawing.StringAlignment.Near
        If sender Is TlbLayoutAlignVerCenter Then EntityLabelSheet.TextVerticalAlignment = Drawing.StringAlignment.Center
        If sender Is TlbLayoutAlignVerBottom Then EntityLabelSheet.TextVerticalAlignment = Drawing.StringAlignment.Far
    End Sub

    ''' <summary>
    ''' CheckOnClick flips Checked by itself; LoadEntityLabelSheet also sets Checked, which the
    ''' isLoading guard skips.
    ''' </summary>
    Private Sub TlbLayoutSizeToFit_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TlbLayoutSizeToFit.CheckedChanged
        If isLoading Then Exit Sub
        EntityLabelSheet.TextSizeToFit = TlbLayoutSizeToFit.Checked
    End Sub

    Private Sub NupCopiesPerLabel_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles NupCopiesPerLabel.ValueChanged

        ' Both guards are needed: isLoading covers sheet loads, and constructorFinished covers
        ' ValueChanged raised during InitializeComponent, before any sheet exists.
        If isLoading = False And constructorFinished = True Then
            EntityLabelSheet.CopiesPerLabel = Convert.ToInt32(NupCopiesPerLabel.Value)
        End If

    End Sub

    Private Sub CmbSortField_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbSortField.SelectedIndexChanged
        If isLoading Then Exit Sub
        EntityLabelSheet.SortField = CmbSortField.SelectedField
    End Sub

    Private Sub CmbSortOrder_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbSortOrder.SelectedIndexChanged
        If isLoading Then Exit Sub
        EntityLabelSheet.SortOrder = CmbSortOrder.SortOrder
    End Sub

    Private Sub TlbText_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles TlbText.Resize
        ' The field box leaves room for the add button plus half its width again. For example,
        ' with a 24-pixel button and a 300-pixel strip, 24 + 12 = 36, so the combobox becomes 264
        ' pixels wide.
        Dim fieldMargin As Integer = TlbTextAdd.Width + CInt(TlbTextAdd.Width * 0.5)
        TlbTextField.Size = New Size(TlbText.Width - fieldMargin, TlbTextField.Size.Height)
        TlbText.Refresh()
    End Sub

    ' form_keydown
    Private Sub HotKeys(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        ' KeyPreview is True, so these keys reach the form before the focused control.
        ' Ctrl+Shift+S closes only when the save succeeded, like SaveEntityAndClose in the entity
        ' form. Ctrl+P prints with the toolbar printer and no offset. F5 reloads a stored
        ' sheet whatever modifiers are held.
        If e.ControlShiftOnly And e.KeyCode = Keys.S Then
            If SaveEntityLabelSheet(sender, e) Then Close()
            Exit Sub
        End If
        If e.ControlOnly And e.KeyCode = Keys.N Then
            NewEntityLabelSheet(sender, e)
            Exit Sub
        End If
        If e.ControlOnly And e.KeyCode = Keys.S Then
            SaveEntityLabelSheet(sender, e)
            Exit Sub
        End If
        If e.ControlOnly And e.KeyCode = Keys.P Then
            PrintEntityLabelsheet(TlbMainPrint, New EventArgs)
            Exit Sub
        End If
        If e.AltOnly And e.KeyCode = Keys.P Then
            PreviewEntityLabelSheet(sender, e)
            Exit Sub
        End If
        If e.ControlOnly And e.KeyCode = Keys.Delete Then
            DeleteEntityLabelSheet(sender, e)
            Exit Sub
        End If
        If e.KeyCode = Keys.F5 AndAlso TlbMainRefresh.Enabled Then
            RefreshEntityLabelSheet(sender, e)
            Exit Sub
        End If
    End Sub

    Private Sub FrmEntityLabelSheetDesigner_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        ' Runs once the form is first shown, after its size and position have been set.
        Me.ClampSizeWithinCurrentScreen()
    End Sub

#End Region

End Class
