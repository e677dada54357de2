Imports System.Drawing.Printing
Imports LanviRio.Common
Imports LanviRio.Printing.Common

''' <summary>
''' Edits one PrintEntityReport at a time. The constructor sets up scaling, the printer and paper
''' controller, the sort combos and the field drop-down, then calls LoadReport. LoadReport copies
''' the current report into the property grid, the sort combos, the title and the column list, with
''' isLoading set so the combo handlers don't write back. Column edits change Report.Columns and
''' LstColumns together, and UpdateColumnOrder renumbers Order from list position. Preview and print
''' both fill CntDataGridViewPrint through a loader created at runtime, and PrintCompleted feeds the
''' page count and validation results back. The report's MarkedDirty event lights the dirty
''' indicator, which LoadReport and SaveReport clear.
''' </summary>
Public Class FrmReportDesigner
    Private ReadOnly FormHelp As LanviRio.Common.FormHelpHelper = New LanviRio.Common.FormHelpHelper(Me, LanviRio.Common.FormHelpHelper.ApplicationId.DesktopApp)
    Public Event ReportSaved(sender As Object, e As EventArgs)
    Public Event ReportDeleted(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Form title as resolved from resources, captured before LoadReport overwrites Text;
    ''' SaveReport and LoadReport use it as the pattern for every later title.
    ''' </summary>
    Private ReadOnly formTextSource As String
    Public Sub New(ByVal manifest As Domain.Manifest.IManifest, entities As IEnumerable(Of Domain.Entity.DynamicEntityBase), report As Domain.PrintEntityReport.PrintEntityReport)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(Font)
        InitializeComponent()
        ' The designer turns grid lines on; they are shown only outside dark mode.
        If LanviRio.Common.Theme.ThemeHelper.IsDarkMode Then
            LstColumns.GridLines = False
        End If
        ' Shared by the scaling helpers below for the tool strips, the status strip and the image
        ' list.
        Dim g As Graphics = CreateGraphics()
        TlbMain.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        TlbMainPreviewZoom.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(TlbMainPreviewZoom.Font)
        TlbMainPreviewPrinter.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(TlbMainPreviewPrinter.Font)
        TlbMainPreviewPaper.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(TlbMainPreviewPaper.Font)

        LanviRio.Common.Helpers.ImageScalingHelper.ScaleToolStrip(TlbMain, g)
        LanviRio.Common.Helpers.ImageScalingHelper.ScaleToolStrip(TlbColumns, g)
        LanviRio.Common.Helpers.ImageScalingHelper.ScaleStatusStrip(StaMain, g)
        ' LstColumns uses ImgImagesScaled as its SmallImageList, so ImageIndex 0 in GetNewListItem
        ' refers to this scaled copy of ImgImages.
        LanviRio.Common.Helpers.ImageScalingHelper.ScaleImageList(ImgImages, ImgImagesScaled, g)
        g.Dispose()
        ' The controller fills and reads these two combos; its block, release and validation
        ' events are handled further down.
        PrinterPaperSelection.PrinterCombobox = TlbMainPreviewPrinter
        PrinterPaperSelection.PaperCombobox = TlbMainPreviewPaper
        PrinterPaperSelection.ParentForm = Me
        TlbMainPreviewZoom.LoadZoomLevels()

        _Manifest = manifest
        _Entities = entities
        _report = report
        ' Fields must be loaded before LoadReport assigns SelectedField from the report.
        CmbSortField.Fields = manifest.EntityDefinition.Fields
        CmbSortField.LoadFields()
        CmbSortOrder.InitializeItems()
        TlbMain.ApplyNewlines()
        ' Must run after InitializeComponent and before LoadReport, or the pattern would already
        ' be a formatted title.
        formTextSource = Text
        TlbColumnsAdd.Manifest = manifest
        TlbColumnsAdd.LoadFieldsDropDown()
        LoadReport()
        TlbMainPreviewZoom.SelectedIndex = 0
    End Sub

    Private WithEvents PrinterPaperSelection As New LanviRio.Printing.Common.PrinterPaperSelectionController
    ''' <summary>
    ''' True only while LoadReport runs, so setting the sort combos programmatically doesn't assign
    ''' the same values back into Report.
    ''' </summary>
    Private isLoading As Boolean

    Private _Manifest As Domain.Manifest.IManifest
    Public ReadOnly Property Manifest As Domain.Manifest.IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Private _Entities As IEnumerable(Of Domain.Entity.DynamicEntityBase)
    Public ReadOnly Property Entities As IEnumerable(Of Domain.Entity.DynamicEntityBase)
        Get
            Return _Entities
        End Get
    End Property

    ''' <summary>
    ''' Declared WithEvents so MarkedDirty is handled for whichever report is assigned; each
    ''' reassignment in NewReport and RefreshReport moves the handler to the new instance.
    ''' </summary>
    Private WithEvents _report As Domain.PrintEntityReport.PrintEntityReport
    Public ReadOnly Property Report As Domain.PrintEntityReport.PrintEntityReport
        Get
            Return _report
        End Get
    End Property

    Private ReadOnly _ValidationResult As LanviRio.Common.ValidationResult = New LanviRio.Common.ValidationResult
    Public ReadOnly Property ValidationResult As LanviRio.Common.ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

    ''' <summary>
    ''' While the controller signals that printer or paper data is not ready, zoom and preview stay
    ''' disabled until ReleasePrintingUI runs.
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
    ''' The controller's results replace whatever the list showed before.
    ''' </summary>
    Private Sub LoadPrintersValidationResult(sender As Object, e As LanviRio.Common.ValidationResult) Handles PrinterPaperSelection.ValidationResultAvailable
        CntValidationResultList.ValidationResult = e
        CntValidationResultList.LoadList()
    End Sub

    ' New report methods
    ' ------------------

    Private Sub NewReport() Handles TlbMainNew.Click
        ' Asks only when the report is dirty and the setting is on. Cancel aborts, Yes saves
        ' first, and any other answer discards the edits.
        If _report.IsDirty And Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim dr As DialogResult = LanviRio.Common.Helpers.MessageBoxHelper.ShowMessageboxDirtyData(True)
            If dr = DialogResult.Cancel Then
                Exit Sub
            ElseIf dr = DialogResult.Yes Then
                SaveReport()
            End If
        End If
        ' A fresh report seeded with the entity's display-name field; LoadReport then resets the
        ' whole UI and the dirty indicator.
        _report = New Domain.PrintEntityReport.PrintEntityReport(Manifest.EntityDefinition.DisplayNameField)
        LoadReport()
    End Sub

    ' Save report methods
    ' -------------------

    Private Sub SaveReport() Handles TlbMainSave.Click
        ' After saving, the report is no longer new, so Delete and Refresh become available.
        DAL.Factory.GetPrintEntityReportRepositoryInstance(Manifest).Save(_report)
        StaMainIsDirty.Enabled = False
        TlbMainDelete.Enabled = True
        TlbMainRefresh.Enabled = True
        Text = LanviRio.Common.Helpers.FormTitleHelper.FormatTitle(formTextSource, Report.IsNew, Report.ToDisplayString, Report.Id)
        RaiseEvent ReportSaved(Me, New EventArgs)
    End Sub

    ' Refresh report methods
    ' ----------------------

    Private Sub RefreshReport() Handles TlbMainRefresh.Click
        Dim report As Domain.PrintEntityReport.PrintEntityReport
        ' Re-reads the stored version by Id, discarding local edits. If the record is gone, an
        ' error is shown and an empty report takes its place.
        report = DAL.Factory.GetPrintEntityReportRepositoryInstance(Manifest).GetBy(_report.Id)
        If report Is Nothing Then
            MessageBox.Show(My.Resources.LangResource.TheReportIsNoLongerPresentInTheDatabase, My.Resources.LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            report = New Domain.PrintEntityReport.PrintEntityReport(Manifest.EntityDefinition.DisplayNameField)
        End If
        _report = report
        LoadReport()
    End Sub

    ' Delete report methods
    ' ---------------------

    Private Sub DeleteReport() Handles TlbMainDelete.Click
        Dim result As DialogResult = MessageBox.Show(My.Resources.LangResource.DoYouWantToDeleteThisReport, My.Resources.LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        If result = DialogResult.Yes Then
            ' After deletion, the form switches to an empty report without a dirty prompt before
            ' ReportDeleted is raised.
            DAL.Factory.GetPrintEntityReportRepositoryInstance(Manifest).Delete(_report)
            _report = New Domain.PrintEntityReport.PrintEntityReport(Manifest.EntityDefinition.DisplayNameField)
            LoadReport()
            RaiseEvent ReportDeleted(Me, New EventArgs)
        End If
    End Sub

    ' Load report methods
    ' -------------------

    Private Sub LoadReport()
        isLoading = True
        PrgReport.SelectedObject = Report
        CmbSortField.SelectedField = Report.SortField
        CmbSortOrder.SortOrder = Report.SortOrder
        Text = LanviRio.Common.Helpers.FormTitleHelper.FormatTitle(formTextSource, Report.IsNew, Report.ToDisplayString, Report.Id)
        Dim cln As IOrderedEnumerable(Of Domain.PrintEntityReport.PrintEntityReportColumn)
        ' Columns are shown in ascending Order, so the list reproduces the saved sequence;
        ' UpdateColumnOrder keeps the two in step afterwards.
        cln = From x As Domain.PrintEntityReport.PrintEntityReportColumn
            In Report.Columns
            Order By x.Order
        LstColumns.Items.Clear()
        For Each item As Domain.PrintEntityReport.PrintEntityReportColumn In cln
            LstColumns.Items.Add(GetNewListItem(item))
        Next
        ' The list is rebuilt with nothing selected, so the column grid and the
        ' selection-dependent buttons are reset.
        PrgColumn.SelectedObject = Nothing
        TlbColumnsDelete.Enabled = False
        TlbColumnsMoveUp.Enabled = False
        TlbColumnsMoveDown.Enabled = False

        ' Delete and Refresh need a stored report, so they are off for new ones.
        TlbMainDelete.Enabled = Not Report.IsNew
        TlbMainRefresh.Enabled = Not Report.IsNew

        ' Drops any preview of the previous report; the user must press preview again.
        CntPrintPreviewControl.Document = Nothing
        CntValidationResultList.ValidationResult = Nothing
        CntValidationResultList.LoadList()
        StaMainIsDirty.Enabled = False
        isLoading = False
    End Sub

    ' Report dirty methods
    ' --------------------

    Private Sub SetDirtyState() Handles _report.MarkedDirty
        ' The indicator's Enabled state is the visible dirty flag; LoadReport and SaveReport
        ' switch it off.
        StaMainIsDirty.Enabled = True
    End Sub

    ' Column methods
    ' --------------

    Private Sub AddField(ByVal sender As Object, ByVal e As Domain.FieldDefinition.FieldEventArgs) Handles TlbColumnsAdd.FieldClick
        ' The new column is appended to both the model and the list. UpdateColumnOrder then gives
        ' it the last number, for example Order 4 when three columns already exist.
        Dim cln As Domain.PrintEntityReport.PrintEntityReportColumn = New Domain.PrintEntityReport.PrintEntityReportColumn()
        cln.Field = e.Field
        Report.Columns.Add(cln)
        Dim item As ListViewItem = GetNewListItem(cln)
        LstColumns.Items.Add(item)
        UpdateColumnOrder()
    End Sub

    ''' <summary>
    ''' Tag links the row back to its column object for the selection, delete and move handlers. The
    ''' three cells match the field name, header text and width headers. Subscribing to
    ''' PropertyChanged lets edits made in PrgColumn refresh the row.
    ''' </summary>
    Private Function GetNewListItem(ByVal cln As Domain.PrintEntityReport.PrintEntityReportColumn) As ListViewItem
        Dim item As ListViewItem = New ListViewItem(cln.Field.Name) With {
            .ImageIndex = 0,
            .Tag = cln
        }
        item.SubItems.Add(cln.ToDisplayString())
        item.SubItems.Add(cln.Width.ToString)
        AddHandler cln.PropertyChanged, AddressOf UpdateColumnInListview
        Return item
    End Function

    Private Sub UpdateColumnInListview(ByVal sender As Object, ByVal e As EventArgs)
        Dim cln As Domain.PrintEntityReport.PrintEntityReportColumn = CType(sender, Domain.PrintEntityReport.PrintEntityReportColumn)
        For Each item As ListViewItem In LstColumns.Items
            ' Matched by reference, so two columns on the same field still map to their own rows;
            ' a column with no row changes nothing.
            If Object.ReferenceEquals(item.Tag, cln) Then
                item.SubItems(0).Text = cln.Field.Name
                item.SubItems(1).Text = cln.ToDisplayString()
                item.SubItems(2).Text = cln.Width.ToString
                Exit For
            End If
        Next
    End Sub

    Private Sub LstColumns_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LstColumns.SelectedIndexChanged
        ' With no selection nothing is reset, so the grid and buttons keep their last state. With
        ' three rows and row 2 selected, MoveUp is enabled and MoveDown is not, because 2 < 2 is
        ' false.
        If LstColumns.SelectedItems.Count = 1 Then
            Dim item As ListViewItem = LstColumns.SelectedItems(0)
            Dim cln As Domain.PrintEntityReport.PrintEntityReportColumn = CType(item.Tag, Domain.PrintEntityReport.PrintEntityReportColumn)
            PrgColumn.SelectedObject = cln
            TlbColumnsDelete.Enabled = True
            TlbColumnsMoveUp.Enabled = item.Index > 0
            TlbColumnsMoveDown.Enabled = item.Index < (LstColumns.Items.Count - 1)
        End If
    End Sub

    Private Sub TlbColumnsDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbColumnsDelete.Click
        If LstColumns.SelectedItems.Count = 1 Then
            Dim item As ListViewItem = LstColumns.SelectedItems(0)
            Dim cln As Domain.PrintEntityReport.PrintEntityReportColumn = CType(item.Tag, Domain.PrintEntityReport.PrintEntityReportColumn)
            ' Removed from the model and the list together. The selection is gone, so the grid and
            ' buttons are cleared, and the remaining columns are renumbered, for example 1, 2, 3
            ' becomes 1, 2.
            Report.Columns.Remove(cln)
            LstColumns.Items.Remove(item)
            PrgColumn.SelectedObject = Nothing
            TlbColumnsDelete.Enabled = False
            TlbColumnsMoveUp.Enabled = False
            TlbColumnsMoveDown.Enabled = False
            UpdateColumnOrder()
        End If
    End Sub

    ''' <summary>
    ''' Order is the 1-based list position, and the list view is the authority. Rows A, B, C get 1,
    ''' 2 and 3, whatever Order they held before.
    ''' </summary>
    Private Sub UpdateColumnOrder()
        Dim i As Integer = 1
        For Each item As ListViewItem In LstColumns.Items
            Dim cln As Domain.PrintEntityReport.PrintEntityReportColumn = CType(item.Tag, Domain.PrintEntityReport.PrintEntityReportColumn)
            cln.Order = i
            i += 1
        Next
    End Sub

    ' Print report methods
    ' --------------------

    Private Sub PreviewReport() Handles TlbMainPreviewShow.Click
        Dim x As New Reporting.EntityToPrintEntityReportLoader(Manifest, Manifest.EntityType, Report)
        ' The loader picks a concrete BaseEntityToPrintEntityReport type for the entity type.
        ' Activator needs a constructor taking manifest, print grid, entities and report in this
        ' order, or creation fails at runtime.
        Dim i As BaseEntityToPrintEntityReport = Activator.CreateInstance(x.GetEntityToPrintEntityReportType, Manifest, CntDataGridViewPrint, Entities, Report)
        i.LoadEntitiesIntoPrintFormat()
        CntDataGridViewPrint.PrinterName = PrinterPaperSelection.GetSelectedPrinter()
        CntDataGridViewPrint.PaperSize = PrinterPaperSelection.GetSelectedPaper()
        CntDataGridViewPrint.PrintMargins = TlbMainPreviewShowMargins.Checked
        ' The grid must be filled and printer, paper and margins set before its document is handed
        ' to the preview.
        CntPrintPreviewControl.Document = CntDataGridViewPrint.PrintDocumentReport
        CntPrintPreviewControl.InvalidatePreview()
    End Sub

    Private Sub PrintReport(sender As Object, e As EventArgs) Handles TlbMainPrintDialog.Click, TlbMainPrint.Click
        ' Only the dialog button shows the print dialog. From HotKeys the sender is the form, so
        ' Ctrl+P prints without a dialog.
        ' Mono's preview leaves its own controller on the document it showed; printing must reach the printer.
        If CntDataGridViewPrint.PrintDocumentReport.PrintController.IsPreview Then CntDataGridViewPrint.PrintDocumentReport.PrintController = New StandardPrintController
        PrintReport(Manifest, Report, Entities, sender Is TlbMainPrintDialog, CntDataGridViewPrint,
                    PrinterPaperSelection.GetSelectedPrinter, PrinterPaperSelection.GetSelectedPaper, TlbMainPreviewShowMargins.Checked)
    End Sub

    ''' <summary>
    ''' Shared so other code can print a saved report without opening the designer. It does the same
    ''' steps as PreviewReport and returns True only when ShowPrintDialog returns OK.
    ''' </summary>
    Public Shared Function PrintReport(ByVal manifest As Domain.Manifest.IManifest, ByVal report As Domain.PrintEntityReport.PrintEntityReport,
            ByVal entities As System.Collections.Generic.IEnumerable(Of Domain.Entity.DynamicEntityBase),
            ByVal showDialog As Boolean, ByVal cntDataGridViewPrint As DataGridViewPrint, ByVal printerName As String, ByVal paperSize As PaperSize, ByVal printMargins As Boolean) As Boolean
        Dim x As New Reporting.EntityToPrintEntityReportLoader(manifest, manifest.EntityType, report)
        Dim i As BaseEntityToPrintEntityReport = Activator.CreateInstance(x.GetEntityToPrintEntityReportType, manifest, cntDataGridViewPrint, entities, report)
        i.LoadEntitiesIntoPrintFormat()
        cntDataGridViewPrint.PrinterName = printerName
        cntDataGridViewPrint.PaperSize = paperSize
        cntDataGridViewPrint.PrintMargins = printMargins
        Return cntDataGridViewPrint.ShowPrintDialog(showDialog) = DialogResult.OK
    End Function

    Private Sub HotKeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' KeyPreview is on, so these keys reach the form before the focused control. F5 is checked
        ' without regard to modifiers.
        If e.ControlOnly And e.KeyCode = Keys.N Then
            NewReport()
        ElseIf e.ControlOnly And e.KeyCode = Keys.S Then
            SaveReport()
        ElseIf e.ControlOnly And e.KeyCode = Keys.Delete Then
            If TlbMainDelete.Enabled Then DeleteReport()
            e.Handled = True
        ElseIf e.ControlOnly And e.KeyCode = Keys.P Then
            PrintReport(sender, e)
        ElseIf e.AltOnly And e.KeyCode = Keys.P Then
            PreviewReport()
        ElseIf e.KeyCode = Keys.F5 AndAlso TlbMainRefresh.Enabled Then
            RefreshReport()
        End If
    End Sub

    Private Sub LstColumnsHotkeys(sender As Object, e As KeyEventArgs) Handles LstColumns.KeyDown
        ' Modifiers aren't checked; any Delete press in the list removes the selected column.
        If e.KeyCode = Keys.Delete Then
            TlbColumnsDelete_Click(sender, e)
        End If
    End Sub

    Private Sub MoveItemUpDown(sender As Object, e As EventArgs) Handles TlbColumnsMoveUp.Click, TlbColumnsMoveDown.Click
        If LstColumns.SelectedItems.Count = 1 Then
            Dim isUp As Boolean = (sender Is TlbColumnsMoveUp)
            Dim item As ListViewItem = LstColumns.SelectedItems(0)
            Dim i As Integer = item.Index
            ' Guards the list edges: row 0 can't move up and the last row can't move down.
            If (isUp And i = 0) Or (Not isUp And i = LstColumns.Items.Count - 1) Then
                Exit Sub
            End If
            If isUp Then
                i -= 1
            Else
                i += 1
            End If
            ' The same ListViewItem is re-inserted, keeping its Tag and row. For example, moving
            ' row 2 up removes it and inserts it at 1, and the renumbering then swaps the two
            ' Order values.
            LstColumns.Items.Remove(item)
            LstColumns.Items.Insert(i, item)
            UpdateColumnOrder()
        End If
    End Sub

    Private Sub CntDataGridViewPrint_PrintCompleted(sender As Object, e As EventArgs) Handles CntDataGridViewPrint.PrintCompleted
        ' One preview row per printed page, so all pages are stacked vertically; the validation
        ' result from printing replaces the list contents.
        CntPrintPreviewControl.Rows = CntDataGridViewPrint.PageCount
        CntValidationResultList.ValidationResult = CntDataGridViewPrint.ValidationResult
        CntValidationResultList.LoadList()
    End Sub

    Private Sub FrmReportDesigner_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only a dirty report with the confirmation setting on is handed to the helper, which gets
        ' SaveReport to call when the user chooses to save.
        If Report.IsDirty And Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim h As New LanviRio.Common.Helpers.FormClosingHelper(Me)
            AddHandler h.SaveChanges, AddressOf SaveReport
            h.OnClosing(sender, e)
        End If
    End Sub

    Private Sub CmbSortField_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbSortField.SelectedIndexChanged
        ' Ignored during LoadReport so loading doesn't write the same value back into Report.
        If Not isLoading Then
            Report.SortField = CmbSortField.SelectedField
        End If
    End Sub

    Private Sub CmbSortOrder_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbSortOrder.SelectedIndexChanged
        ' Same guard as the sort field: only user changes reach Report.
        If Not isLoading Then
            Report.SortOrder = CmbSortOrder.SortOrder
        End If
    End Sub

    Private Sub FrmReportDesigner_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Runs once the form is shown and its final size is known.
        LanviRio.Common.Extensions.ClampSizeWithinCurrentScreen(Me)
    End Sub
End Class
