Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntitySummary
Imports LanviRio.Domain.UIEditor
Imports LanviRio.Common
Imports LanviRio.Printing.Summary.My.Resources
Imports LanviRio.DAL
Imports LanviRio.Common.Theme
Imports LanviRio.Common.Helpers
Imports LanviRio.Printing.Common

''' <summary>
''' Holds one PrintEntitySummary in _summary and rebuilds the whole UI from it in LoadSummary. Each
''' ListView item keeps its PrintEntitySummaryRow in Tag, and the list order is what sets each row's
''' Order. New, Refresh and Delete swap in another summary object and then reload. Preview renders
''' the first entity. The shared PrintSummary prints every entity, either as one job per entity or
''' as one combined job.
''' </summary>
Public Class FrmSummaryDesigner


#Region " Private Members "

    Private ReadOnly FormHelp As New LanviRio.Common.FormHelpHelper(Me, LanviRio.Common.FormHelpHelper.ApplicationId.Editor)

    Private isLoading As Boolean

#End Region

#Region " Events "

    ''' <summary>
    ''' Raised after the repository has saved the current summary.
    ''' </summary>
    Public Event SummarySaved(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised after the deleted summary has been replaced by a new one, so the form already shows
    ''' an empty summary when handlers run.
    ''' </summary>
    Public Event SummaryDeleted(ByVal sender As Object, ByVal e As EventArgs)

#End Region

#Region " Constructor "

    ''' <summary>
    ''' The designer's title text, captured before LoadSummary first overwrites Text. It serves as
    ''' the format string for every later title.
    ''' </summary>
    Private ReadOnly formTextSource As String
    ''' <summary>
    ''' Manifest, entities and summary must be stored before LoadSummary runs, because it reads
    ''' Manifest and Summary through the properties.
    ''' </summary>
    Public Sub New(ByVal manifest As IManifest, ByVal entities As IEnumerable(Of DynamicEntityBase), ByVal summary As PrintEntitySummary)

        ' Scale the form font.
        Font = FontSizePercentageHelper.AdjustFont(Font)

        InitializeComponent()

        ' Grid lines are only switched off in dark mode; the designer default keeps them on.
        If ThemeHelper.IsDarkMode Then
            LstRows.GridLines = False
        End If

        ' Scale toolstrip image.
        Dim graphicsForm As System.Drawing.Graphics = CreateGraphics()

        ' The tool strip and its combo boxes get their fonts scaled one by one, with the same
        ' helper used for the form font.
        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        TlbMainPreviewZoom.Font = FontSizePercentageHelper.AdjustFont(TlbMainPreviewZoom.Font)
        TlbMainPreviewPrinter.Font = FontSizePercentageHelper.AdjustFont(TlbMainPreviewPrinter.Font)
        TlbMainPreviewPaper.Font = FontSizePercentageHelper.AdjustFont(TlbMainPreviewPaper.Font)

        ' Tool strip, status strip and image list scaling all measure against the form's Graphics
        ' created just above.
        ImageScalingHelper.ScaleToolStrip(TlbMain, graphicsForm)
        ImageScalingHelper.ScaleToolStrip(TlbRows, graphicsForm)
        ImageScalingHelper.ScaleStatusStrip(StaMain, graphicsForm)

        ImageScalingHelper.ScaleImageList(ImgImages, ImgImagesScaled, graphicsForm)
        graphicsForm.Dispose()

        ' The controller fills and watches the printer and paper combos. It reports back through
        ' the BlockPrintingGUI, ReleasePrintingGUI and ValidationResultAvailable handlers below.
        PrinterPaperSelection.PrinterCombobox = TlbMainPreviewPrinter
        PrinterPaperSelection.PaperCombobox = TlbMainPreviewPaper
        PrinterPaperSelection.ParentForm = Me
        ' Zoom levels must exist before SelectedIndex is set to 0 at the end of the constructor.
        TlbMainPreviewZoom.LoadZoomLevels()

        _Manifest = manifest
        _Entities = entities
        _summary = summary

        LanviRio.Common.Extensions.ApplyNewlines(TlbMain)
        ' Text still holds the designer value here; LoadSummary, two steps later, replaces it with
        ' a formatted title.
        formTextSource = Text

        ' The manifest must be assigned before LoadFieldsDropDown so the drop-down can list that
        ' manifest's fields.
        TlbRowsAdd.Manifest = manifest
        TlbRowsAdd.LoadFieldsDropDown()

        LoadSummary()

        TlbMainPreviewZoom.SelectedIndex = 0

    End Sub

#End Region

#Region " Public Properties "

    Private _Manifest As IManifest
    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Private _Entities As IEnumerable(Of DynamicEntityBase)
    Public ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
        Get
            Return _Entities
        End Get
    End Property

    ''' <summary>
    ''' WithEvents ties SetDirtyState to MarkedDirty. Assigning a new object to _summary in
    ''' NewSummary or RefreshSummary moves that handler to the new summary.
    ''' </summary>
    Private WithEvents _summary As PrintEntitySummary
    Public ReadOnly Property Summary As PrintEntitySummary
        Get
            Return _summary
        End Get
    End Property

    Private _ValidationResult As New LanviRio.Common.ValidationResult()
    Public ReadOnly Property ValidationResult As LanviRio.Common.ValidationResult
        Get
            Return _ValidationResult
        End Get
    End Property

#End Region

#Region " Printing Controller "

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive its blocking and validation events.
    ''' </summary>
    Private WithEvents PrinterPaperSelection As New PrinterPaperSelectionController

    ''' <summary>
    ''' While the controller blocks printing, zooming and rendering a preview are disabled.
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
    ''' Printer validation results share this list with preview results; whichever arrives last is
    ''' shown.
    ''' </summary>
    Private Sub LoadPrintersValidationResult(sender As Object, e As LanviRio.Common.ValidationResult) Handles PrinterPaperSelection.ValidationResultAvailable
        CntValidationResultList.ValidationResult = e
        CntValidationResultList.LoadList()
    End Sub

#End Region

#Region " Menu Functionality "

    ''' <summary>
    ''' The prompt appears only when the summary is dirty and the setting is on. Cancel aborts, Yes
    ''' saves first, and any other answer discards the changes.
    ''' </summary>
    Private Sub NewSummary() Handles TlbMainNew.Click

        If _summary.IsDirty And LanviRio.Settings.Editor.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then

            Dim result = MessageBoxHelper.ShowMessageboxDirtyData(True)

            If result = DialogResult.Cancel Then
                Exit Sub
            End If
            If result = DialogResult.Yes Then
                SaveSummary()
            End If

        End If

        ' A fresh summary is bound to the same manifest; LoadSummary then clears rows, preview and
        ' validation.
        _summary = New PrintEntitySummary(Manifest)

        LoadSummary()

    End Sub

    ''' <summary>
    ''' Saves through the repository for the current manifest, then clears the dirty indicator.
    ''' Delete and Refresh are enabled because the summary now exists in storage.
    ''' </summary>
    Private Sub SaveSummary() Handles TlbMainSave.Click

        ' Save.
        Factory.GetPrintEntitySummaryRepositoryInstance(Manifest).Save(_summary)
        StaMainIsDirty.Enabled = False

        TlbMainDelete.Enabled = True
        TlbMainRefresh.Enabled = True

        ' Set the form's title.
        Text = FormTitleHelper.FormatTitle(formTextSource, Summary.IsNew, Summary.ToDisplayString(), Summary.Id)

        ' Raise event.
        RaiseEvent SummarySaved(Me, New EventArgs)

    End Sub

    ''' <summary>
    ''' Reloads the stored copy by Id with no dirty-data prompt, so unsaved edits are replaced. If
    ''' the summary was removed meanwhile, an error is shown and a new summary is loaded instead.
    ''' </summary>
    Private Sub RefreshSummary() Handles TlbMainRefresh.Click

        Dim summary = Factory.GetPrintEntitySummaryRepositoryInstance(Manifest).GetBy(_summary.Id)

        If summary Is Nothing Then
            MessageBox.Show(LangResource.TheSummaryIsNoLongerPresentInTheDatabase, LangResource._Error, MessageBoxButtons.OK, MessageBoxIcon.Error)
            summary = New PrintEntitySummary(Manifest)
        End If

        _summary = summary

        LoadSummary()

    End Sub

    ''' <summary>
    ''' Runs only on a Yes answer; the form then moves to a new summary before SummaryDeleted is
    ''' raised.
    ''' </summary>
    Private Sub DeleteSummary() Handles TlbMainDelete.Click

        If MessageBox.Show(LangResource.DoYouWantToDeleteThisSummary, LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes Then

            Factory.GetPrintEntitySummaryRepositoryInstance(Manifest).Delete(_summary)

            _summary = New PrintEntitySummary(Manifest)
            LoadSummary()

            RaiseEvent SummaryDeleted(Me, New EventArgs)

        End If

    End Sub

    ''' <summary>
    ''' The EntityTitleField converter is given the manifest before the summary reaches the property
    ''' grid, so the grid can offer that manifest's fields.
    ''' </summary>
    Private Sub LoadSummary()

        ' Raised for the whole reload and lowered at the end.
        isLoading = True

        ' Set the field definition conversion.
        CType(System.ComponentModel.TypeDescriptor.GetProperties(Summary).Find("EntityTitleField", False).Converter,
             FieldDefinitionConverter).Manifest = Manifest

        ' Set the summary data for the properties grid.
        PrgReport.SelectedObject = Summary

        ' Set the form's title.
        Text = FormTitleHelper.FormatTitle(formTextSource, Summary.IsNew, Summary.ToDisplayString(), Summary.Id)

        ' Fill the listview.
        Dim s = (From x In Summary.Rows Order By x.Order Ascending)

        ' Items are added in ascending Order, so list position matches Order until
        ' UpdateSummaryOrder rewrites it.
        LstRows.Items.Clear()

        For Each r In s
            LstRows.Items.Add(GetNewListItem(r))
        Next


        ' After a reload nothing is selected, so the row grid is emptied and the row buttons are
        ' disabled.
        PrgColumn.SelectedObject = Nothing

        ' Enable/Disable UI components by state.
        TlbRowsDelete.Enabled = False
        TlbRowsMoveUp.Enabled = False
        TlbRowsMoveDown.Enabled = False
        ' A summary that was never saved has nothing to delete or reload.
        TlbMainDelete.Enabled = Not Summary.IsNew
        TlbMainRefresh.Enabled = Not Summary.IsNew

        ' Reset print preview.
        CntPrintPreviewControl.Document = Nothing

        ' Reset validationresult.
        CntValidationResultList.ValidationResult = Nothing
        ' LoadList after a Nothing result empties the list shown to the user.
        CntValidationResultList.LoadList()

        ' Set dirty status.
        StaMainIsDirty.Enabled = False

        isLoading = False

    End Sub

    ''' <summary>
    ''' Enabling the status label is the dirty indicator; LoadSummary and SaveSummary disable it
    ''' again.
    ''' </summary>
    Private Sub SetDirtyState() Handles _summary.MarkedDirty

        StaMainIsDirty.Enabled = True

    End Sub

#End Region

#Region " Add Fields "

    ''' <summary>
    ''' The field picked from the drop-down becomes a row whose height comes from AutoSizeHeight. It
    ''' is appended to both Summary.Rows and the list, then renumbered; with three existing rows it
    ''' gets Order 4.
    ''' </summary>
    Private Sub AddField(ByVal sender As Object, e As FieldEventArgs) Handles TlbRowsAdd.FieldClick
        Dim nField As New PrintEntitySummaryRow()
        nField.Field = e.Field
        nField.AutoSizeHeight()
        Summary.Rows.Add(nField)

        Dim lstItem = GetNewListItem(nField)
        LstRows.Items.Add(lstItem)

        UpdateSummaryOrder()

    End Sub

#End Region

#Region " Listview "

    ''' <summary>
    ''' Subitems are field name, display text and row height. Tag keeps the row so handlers can map
    ''' items back to rows. The PropertyChanged subscription lets edits in PrgColumn show up in the
    ''' list at once.
    ''' </summary>
    Private Function GetNewListItem(ByVal row As PrintEntitySummaryRow) As ListViewItem
        Dim nItem As New ListViewItem(row.Field.Name) With {.ImageIndex = 0, .Tag = row}

        nItem.SubItems.Add(row.ToDisplayString())
        nItem.SubItems.Add(row.RowHeight.ToString())

        AddHandler row.PropertyChanged, AddressOf UpdateRowInListview

        Return nItem
    End Function

    ''' <summary>
    ''' Finds the item by reference equality on Tag and rewrites all three columns.
    ''' </summary>
    Private Sub UpdateRowInListview(ByVal sender As Object, ByVal e As EventArgs)
        Dim row As PrintEntitySummaryRow = DirectCast(sender, PrintEntitySummaryRow)
        For Each itm As ListViewItem In LstRows.Items
            If Object.ReferenceEquals(itm.Tag, row) Then
                itm.SubItems(0).Text = row.Field.Name
                itm.SubItems(1).Text = row.ToDisplayString()
                itm.SubItems(2).Text = row.RowHeight.ToString()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' The row grid and buttons change only when exactly one item is selected; with none selected
    ''' they stay as they were. For item 0 of 3, Up is disabled and Down enabled.
    ''' </summary>
    Private Sub LstRows_SelectedIndexChanged(ByVal sender As Object, e As EventArgs) Handles LstRows.SelectedIndexChanged

        If LstRows.SelectedItems.Count = 1 Then
            Dim item = LstRows.SelectedItems(0)
            Dim row = DirectCast(item.Tag, PrintEntitySummaryRow)
            PrgColumn.SelectedObject = row

            TlbRowsDelete.Enabled = True
            TlbRowsMoveUp.Enabled = item.Index > 0
            TlbRowsMoveDown.Enabled = item.Index < (LstRows.Items.Count - 1)
        End If

    End Sub

    ''' <summary>
    ''' The row leaves both Summary.Rows and the list. Renumbering then closes the gap: deleting the
    ''' second of three rows leaves Orders 1 and 2.
    ''' </summary>
    Private Sub TlbRowsDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TlbRowsDelete.Click

        If LstRows.SelectedItems.Count = 1 Then

            Dim lstItm = LstRows.SelectedItems(0)
            Dim row = DirectCast(lstItm.Tag, PrintEntitySummaryRow)

            Summary.Rows.Remove(row)
            LstRows.Items.Remove(lstItm)

            PrgColumn.SelectedObject = Nothing

            TlbRowsDelete.Enabled = False
            TlbRowsMoveUp.Enabled = False
            TlbRowsMoveDown.Enabled = False

            UpdateSummaryOrder()

        End If


    End Sub

    ''' <summary>
    ''' The list order is the source of truth: each row's Order becomes its 1-based list position.
    ''' </summary>
    Private Sub UpdateSummaryOrder()
        Dim i = 1

        For Each lstItm As ListViewItem In LstRows.Items
            DirectCast(lstItm.Tag, PrintEntitySummaryRow).Order = i
            i += 1
        Next

    End Sub

#End Region

#Region " Preview "

    ''' <summary>
    ''' Only the first entity is used as sample data; with no entities the preview is left
    ''' unchanged.
    ''' </summary>
    Private Sub PreviewSummary() Handles TlbMainPreviewShow.Click

        ' Get the first entity as an example for the preview.
        Dim exEntity = Entities.FirstOrDefault()

        If exEntity IsNot Nothing Then

            ' The report document to view.
            Dim doc = New SummaryPrintDocument(Manifest) With {.Summary = Summary, .Entity = exEntity, .PrinterName = PrinterPaperSelection.GetSelectedPrinter()}

            ' Set events.
            AddHandler doc.EndPrint, AddressOf PreviewPrintCompleted

            ' Set selected paper size
            doc.PaperSize = PrinterPaperSelection.GetSelectedPaper()

            ' Set if margin needs to be displayed.
            doc.PrintMargins = TlbMainPreviewShowMargins.Checked

            ' Show Document in Preview
            CntPrintPreviewControl.Document = doc
            CntPrintPreviewControl.InvalidatePreview()

        End If

    End Sub

#End Region

#Region " Print "

    ''' <summary>
    ''' The print dialog appears only for TlbMainPrintDialog. The Ctrl+P hotkey passes the form as
    ''' sender, so it prints without a dialog.
    ''' </summary>
    Private Sub PrintSummary(sender As Object, e As EventArgs) Handles TlbMainPrint.Click, TlbMainPrintDialog.Click
        PrintSummary(Manifest, Entities, Summary, sender Is TlbMainPrintDialog, PrinterPaperSelection.GetSelectedPrinter(), PrinterPaperSelection.GetSelectedPaper(), TlbMainPreviewShowMargins.Checked)
    End Sub

    ''' <summary>
    ''' Returns False only when the dialog is cancelled in one-job-per-entity mode. Empty input
    ''' shows a message and still returns True.
    ''' </summary>
    Public Shared Function PrintSummary(ByVal manifest As IManifest, ByVal ents As IEnumerable(Of DynamicEntityBase), ByVal summary As PrintEntitySummary, ByVal showDialog As Boolean, ByVal printerName As String, ByVal paperSize As System.Drawing.Printing.PaperSize, ByVal printMargins As Boolean) As Boolean

        If ents Is Nothing OrElse Not ents.Any Then
            MessageBox.Show(LangResource.NoEntitiesProvidedPrintingWillBeAborted, LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        End If

        ' One document is printed for the first entity through the optional dialog. The remaining
        ' entities then reuse the settings chosen there; for three entities the loop prints
        ' indexes 1 and 2 under a loading form.
        If summary.PrintJobPerEntity Then
            Dim doc As New SummaryPrintDocument(manifest) With {.Summary = summary,
                                                .Entity = ents(0)}

            ' Set if margin needs to be displayed.
            doc.PrintMargins = printMargins

            ' Set printername if needed.
            If printerName <> Nothing Then doc.PrinterName = printerName

            ' Set selected paper size.
            If paperSize IsNot Nothing Then doc.PaperSize = paperSize

            ' Set if margin needs to be displayed.
            doc.PrintMargins = printMargins

            ' In Visual Basic a Nothing string equals an empty string, so an empty printer name
            ' also keeps the document's default printer.
            If doc.ShowPrintDialog(showDialog) = DialogResult.OK Then
                If ents.Count > 1 Then
                    Dim frm As New LanviRio.UI.Components.FrmLoading(
                        Sub()
                            Dim tot = ents.Count - 1
                            For i = 1 To tot
                                doc.Entity = ents(i)
                                doc.PrintUsingInitialSettings()
                            Next
                        End Sub)
                    frm.ShowDialog()
                    frm.Dispose()
                End If
            Else
                Return False
            End If

        Else
            ' Otherwise every entity gets its own document, and all are combined into one
            ' MultiPrintDocument, giving one dialog and one job. The dialog result is not checked,
            ' so this path returns True.
            Dim allDocuments As New List(Of SummaryPrintDocument)
            For Each ent In ents
                Dim doc As New SummaryPrintDocument(manifest) With {.Summary = summary,
                                                    .Entity = ent}

                ' Set printername if needed.
                If printerName <> Nothing Then doc.PrinterName = printerName

                ' Set selected paper size.
                If paperSize IsNot Nothing Then doc.PaperSize = paperSize

                ' Set if margin needs to be displayed.
                doc.PrintMargins = printMargins

                allDocuments.Add(doc)
            Next
            Dim multiPrintDocument As New MultiPrintDocument(allDocuments.ToArray())
            ' Set printername if needed.
            If printerName <> Nothing Then multiPrintDocument.PrinterName = printerName

            ' Set selected paper size.
            If paperSize IsNot Nothing Then multiPrintDocument.PaperSize = paperSize
            multiPrintDocument.ShowPrintDialog(showDialog)
        End If

        Return True

    End Function

#End Region

#Region " Menu HotKeys "

    ''' <summary>
    ''' KeyPreview is on, so these shortcuts reach the form before the focused control. F5 refreshes
    ''' whatever modifiers are held.
    ''' </summary>
    Private Sub HotKeys(ByVal sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        If e.ControlOnly And e.KeyCode = Keys.N Then
            NewSummary()
        ElseIf e.ControlOnly And e.KeyCode = Keys.S Then
            SaveSummary()
        ElseIf e.ControlOnly And e.KeyCode = Keys.Delete Then
            If TlbMainDelete.Enabled Then DeleteSummary()
            e.Handled = True
        ElseIf e.ControlOnly And e.KeyCode = Keys.P Then
            PrintSummary(sender, e)
        ElseIf e.AltOnly And e.KeyCode = Keys.P Then
            PreviewSummary()
        ElseIf e.KeyCode = Keys.F5 AndAlso TlbMainRefresh.Enabled Then
            RefreshSummary()
        End If


    End Sub

    ''' <summary>
    ''' Delete in the list goes through the same handler as the toolbar button, which checks for a
    ''' single selection itself.
    ''' </summary>
    Private Sub LstColumnsHotkeys(ByVal sender As Object, e As KeyEventArgs) Handles LstRows.KeyDown
        If e.KeyCode = Keys.Delete Then
            TlbRowsDelete_Click(sender, e)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The sender decides the direction. At the top or bottom nothing happens; otherwise the item
    ''' is reinserted one slot away, so moving index 2 up puts it at 1, and Orders are renumbered.
    ''' </summary>
    Private Sub MoveItemUpDown(sender As Object, e As EventArgs) Handles TlbRowsMoveUp.Click, TlbRowsMoveDown.Click

        If LstRows.SelectedItems.Count = 1 Then

            Dim up = sender Is TlbRowsMoveUp

            Dim item = LstRows.SelectedItems(0)
            Dim indx = item.Index

            If Not ((up And indx = 0) Or
               (Not up And indx = LstRows.Items.Count - 1)) Then

                If up Then indx -= 1 Else indx += 1
                LstRows.Items.Remove(item)
                LstRows.Items.Insert(indx, item)

                UpdateSummaryOrder()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs when the preview has rendered: the preview control shows one row per page, and the
    ''' document's validation results are listed.
    ''' </summary>
    Private Sub PreviewPrintCompleted(ByVal sender As Object, ByVal e As EventArgs)

        Dim dc = DirectCast(sender, SummaryPrintDocument)
        CntPrintPreviewControl.Rows = dc.PageCount

        CntValidationResultList.ValidationResult = dc.ValidationResult
        CntValidationResultList.LoadList()

    End Sub

    ''' <summary>
    ''' The closing prompt follows the same dirty-and-setting condition as NewSummary, and the
    ''' helper's SaveChanges answer saves through SaveSummary.
    ''' </summary>
    Private Sub FrmReportDesigner_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If _summary.IsDirty And LanviRio.Settings.Editor.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim h As New LanviRio.Common.Helpers.FormClosingHelper(Me)
            AddHandler h.SaveChanges,
                Sub()
                    SaveSummary()
                End Sub
            h.OnClosing(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Keeps the form's size within the screen it is shown on.
    ''' </summary>
    Private Sub FrmReportDesigner_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        LanviRio.Common.Extensions.ClampSizeWithinCurrentScreen(Me)
    End Sub

End Class
