Imports LanviRio.Common
Imports LanviRio.Printing.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.PrintEntityLabelsheet
Imports PrintEntityLabelsheet = LanviRio.Domain.PrintEntityLabelsheet
Imports LanviRio.UI.Components
Imports LanviRio.Printing.Labels.Library.IO
Imports LanviRio.Printing.Common.Scaling
Imports LanviRio.Printing.Labels.Library.Sheets
Imports LanviRio.Printing.Labels.Library.PrintDocuments

''' <summary>
''' Edits one label sheet container at a time: toolbar and hotkeys create, open and save containers,
''' the list view mirrors the container's sheets, and the list selection drives the property grid
''' and every preview or print action. The container field is replaced wholesale on New, Open and
''' Save As, and each replacement must be followed by LoadLabelSheetContainer so that the title,
''' dirty indicator, selection, list rows and PropertyChanged hooks match the new container. Preview
''' reuses the single DocLabel, while both print paths build a fresh LabelDocument and print entity
''' for LabelPrinterController. The dirty indicator is the enabled state of a status label, switched
''' by the container's MarkedDirty and MarkedClean events.
''' </summary>
Public Class FrmLabelSheetContainerEditor

#Region "Init"

#Region "Fields"

    Private ReadOnly FormHelp As New LanviRio.Common.FormHelpHelper(Me, LanviRio.Common.FormHelpHelper.ApplicationId.LabelEditorLabelSheetContainer)

    ''' <summary>
    ''' Untouched copy of the designer title, used as the format string in FormatFormText; keeping
    ''' it separate means each call formats from the original, not from a title that already has a
    ''' path in it.
    ''' </summary>
    Private ReadOnly FromTextRaw As String

#End Region

    Public Sub New()

        'Controls
        'Changing the font before InitializeComponent() has no effect other wise, so this should stay here.
        Me.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.Font)
        InitializeComponent()

        'Special coloring for darkmode
        If LanviRio.Common.Theme.ThemeHelper.IsDarkMode Then
            Me.LstLabelSheets.GridLines = False 'Disable gridlines, they mess up the coloring
        End If

        'Set Font and Scaling
        Dim graphics As Graphics = Me.CreateGraphics()
        ' The tool strip and its hosted combo boxes are adjusted one by one after
        ' InitializeComponent, each through the same percentage helper used for the form font
        ' above.
        Me.TlbMain.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.TlbMain.Font)
        Me.TlbMainPreviewZoom.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.TlbMainPreviewZoom.Font)
        Me.TlbMainPreviewPrinter.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.TlbMainPreviewPrinter.Font)
        Me.TlbMainPreviewPaper.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.TlbMainPreviewPaper.Font)

        ' Tool strip and status strip images are scaled using the form's Graphics created above.
        LanviRio.Common.Helpers.ImageScalingHelper.ScaleToolStrip(Me.TlbMain, graphics)
        LanviRio.Common.Helpers.ImageScalingHelper.ScaleToolStrip(Me.TlbLabelSheets, graphics)
        LanviRio.Common.Helpers.ImageScalingHelper.ScaleStatusStrip(Me.StaMain, graphics)
        graphics.Dispose()

        'Apply newline placements.
        Me.TlbMain.ApplyNewlines()

        ' The controller fills and reads these two combo boxes; the printer and paper it returns
        ' are what preview and direct printing use.
        PrinterPaperSelection.PrinterCombobox = TlbMainPreviewPrinter
        PrinterPaperSelection.PaperCombobox = TlbMainPreviewPaper
        PrinterPaperSelection.ParentForm = Me
        TlbMainPreviewZoom.LoadZoomLevels()

        'Init form
        Me.FromTextRaw = Me.Text
        ' Must come after FromTextRaw is set, since it formats the title; at this point
        ' LabelSheetContainer is Nothing, so the dirty prompt is skipped and an empty container is
        ' loaded.
        NewLabelSheetContainer()

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Shared by the preview only; the print handlers build their own documents, so printing does
    ''' not disturb the preview's settings.
    ''' </summary>
    Private WithEvents DocLabel As New LabelDocument

    Private WithEvents PrinterPaperSelection As New PrinterPaperSelectionController

    ''' <summary>
    ''' WithEvents makes MarkDirty and MarkClean follow the field automatically whenever a new
    ''' container is assigned to it.
    ''' </summary>
    Private WithEvents LabelSheetContainer As LabelSheetContainer

#End Region

#Region "GUI"

#Region "Properties"

    ''' <summary>
    ''' Listview object with LabelSheet entities
    ''' </summary>
    Private ReadOnly LabelSheetListviewDict As New Dictionary(Of LabelSheet, ListViewItem)
    ''' <summary>
    ''' Single source for the current sheet; setting it to Nothing disables delete, clone and the
    ''' property grid together.
    ''' </summary>
    Private Property SelectedLabelSheet As LabelSheet
        Get
            Return _selectedLabelSheet
        End Get
        Set(value As LabelSheet)
            _selectedLabelSheet = value

            Me.TlbLabelSheetsDelete.Enabled = value IsNot Nothing
            Me.TlbLabelSheetsClone.Enabled = value IsNot Nothing
            Me.PrgLabelSheet.Enabled = value IsNot Nothing

            ' The grid edits the sheet object itself, so changes raise PropertyChanged on it and
            ' reach LabelSheetPropertyChanged.
            Me.PrgLabelSheet.SelectedObject = value
        End Set
    End Property
    Private _selectedLabelSheet As LabelSheet

#End Region

#End Region

#Region "LabelSheetContainer"

    Private Sub NewLabelSheetContainer() Handles TlbMainNew.Click
        If LabelSheetContainer IsNot Nothing Then
            If LabelSheetContainer.IsDirty And LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
                Dim result As DialogResult = LanviRio.Common.Helpers.MessageBoxHelper.ShowMessageboxDirtyData(True)
                ' AndAlso binds tighter than OrElse, so this reads Cancel, or Yes with a failed
                ' save; a failed save aborts, and No falls through and discards the changes.
                If result = DialogResult.Cancel OrElse result = DialogResult.Yes AndAlso SaveLabelSheetContainer() = False Then Exit Sub
            End If
        End If

        LabelSheetContainer = New LabelSheetContainer
        LoadLabelSheetContainer()
    End Sub

    Private Sub OpenLabelSheetContainer() Handles TlbMainOpen.Click
        ' The same prompt as New: Cancel, or Yes with a failed save, keeps the current container.
        If LabelSheetContainer.IsDirty And LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim result As DialogResult = LanviRio.Common.Helpers.MessageBoxHelper.ShowMessageboxDirtyData(True)
            If result = DialogResult.Cancel OrElse result = DialogResult.Yes AndAlso SaveLabelSheetContainer() = False Then Exit Sub
        End If

        Dim reader As New LabelReader
        Dim path As String = reader.BrowseOpenLabelSheet()
        OpenLabelSheetContainer(path)
    End Sub

    ''' <summary>
    ''' Shared by Open and Save As; a blank path or a Nothing result from ReadXML leaves the current
    ''' container untouched.
    ''' </summary>
    Private Sub OpenLabelSheetContainer(path As String)
        Dim reader As New LabelReader

        'Reader Events
        AddHandler reader.ValidationFailed, Sub()
                                                'Show validation results
                                                With New FrmValidationResults(reader.ValidationResult, path, Language.My.Resources.LangResource.OpeningLabelsheetContainer)
                                                    .ShowDialog()
                                                    .Dispose()
                                                End With
                                            End Sub

        If Not String.IsNullOrWhiteSpace(path) Then
            Dim newContainer As LabelSheetContainer = reader.ReadXML(path)
            If newContainer IsNot Nothing Then
                LabelSheetContainer = newContainer
                LoadLabelSheetContainer()
            End If
        End If
    End Sub

    ''' <returns>True = Successful save.</returns>
    Private Function SaveLabelSheetContainer() As Boolean Handles TlbMainSave.Click
        ' VB's = against Nothing is also true for an empty string, so both a null and an empty
        ' path go through Save As.
        If LabelSheetContainer.Path = Nothing Then
            Return SaveLabelSheetContainerAs()
        End If

        Dim writer As New LabelWriter
        Return writer.WriteXML(LabelSheetContainer, LabelSheetContainer.Path)
    End Function

    ''' <returns>True = Successful save.</returns>
    Private Function SaveLabelSheetContainerAs() As Boolean Handles TlbMainSaveAs.Click
        Dim writer As New LabelWriter

        'Get user input
        Dim path As String = writer.BrowseSaveLabelSheet()

        'Cancel = not dirty/saved
        SaveLabelSheetContainerAs = False

        'Check if saving possible
        If Not String.IsNullOrWhiteSpace(path) AndAlso writer.WriteXML(LabelSheetContainer, path) Then
            SaveLabelSheetContainerAs = True
            ' Reloading from disk replaces the container with the written file's content, so the
            ' title shows the new path, the indicator is clean and the selection is cleared.
            OpenLabelSheetContainer(path)
        End If
    End Function


    Private Sub LoadLabelSheetContainer()
        FormatFormText()
        MarkClean()

        SelectedLabelSheet = Nothing

        'Add property changed event
        For Each prop As LabelSheet In LabelSheetContainer.LabelSheets
            ' Only this container's sheets are hooked here; sheets of an earlier container are
            ' filtered out later because the dictionary is rebuilt from the current list.
            AddHandler prop.PropertyChanged, AddressOf LabelSheetPropertyChanged
        Next

        LoadLabelSheetList()
    End Sub

#End Region

#Region "LabelSheetPreview"

    ''' <summary>
    ''' Alt+P also lands here; reusing DocLabel means the same document may be assigned again, so
    ''' InvalidatePreview is what forces the pages to be regenerated.
    ''' </summary>
    Private Sub LoadLabelSheetPreview() Handles TlbMainPreviewShow.Click
        'Setup Document
        With Me.DocLabel
            .TestPage = True
            .LabelSheet = Me.SelectedLabelSheet
            .PrinterSettings.PrinterName = Me.PrinterPaperSelection.GetSelectedPrinter()
            .DefaultPageSettings.PaperSize = Me.PrinterPaperSelection.GetSelectedPaper()
        End With

        'Init printpreview
        Me.CntPrintPreviewControl.Document = Me.DocLabel
        Me.CntPrintPreviewControl.InvalidatePreview()
    End Sub

#End Region

#Region "LabelSheet"

    Private Sub LoadLabelSheetList()
        ' The list items and the dictionary are cleared together so that every dictionary entry
        ' points at a row that is on screen.
        Me.LstLabelSheets.SuspendLayout() 'Stops redundant redrawing
        Me.LstLabelSheets.Items.Clear()
        Me.LabelSheetListviewDict.Clear()

        'Add Labelsheets
        For Each labelSheet As LabelSheet In From x In Me.LabelSheetContainer.LabelSheets Order By x.Name

            Dim newListItem As New ListViewItem
            newListItem.Text = labelSheet.Name
            newListItem.SubItems.Add(labelSheet.Category)
            ' Index 0 is the only image loaded into ImgSmall.
            newListItem.ImageIndex = 0
            newListItem.Tag = labelSheet

            Me.LstLabelSheets.Items.Add(newListItem)
            ' The dictionary is keyed by the sheet object, letting property changes find their row
            ' without searching by name.
            Me.LabelSheetListviewDict.Add(labelSheet, newListItem)
        Next
        Me.LstLabelSheets.ResumeLayout()
    End Sub


    ''' <summary>
    ''' The new sheet is hooked before it is added so its first rename already updates its row; the
    ''' selection is not changed.
    ''' </summary>
    Private Sub NewLabelSheet() Handles TlbLabelSheetsNew.Click
        'Setup LabelSheet
        Dim newLabelSheet As New LabelSheet
        AddHandler newLabelSheet.PropertyChanged, AddressOf LabelSheetPropertyChanged
        Me.LabelSheetContainer.LabelSheets.Add(newLabelSheet)

        LoadLabelSheetList()
    End Sub

    Private Sub LabelSheetPropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs)
        ' Only Name and Category appear in the list, so other properties need no row update; rows
        ' are updated in place and not re-sorted, so a sheet renamed from "B" to "Z" keeps its
        ' position until the next rebuild.
        If e.PropertyName = "Name" Or e.PropertyName = "Category" Then

            If TypeOf sender Is LabelSheet Then
                Dim x As LabelSheet = sender
                If Me.LabelSheetListviewDict.ContainsKey(x) Then
                    ' SubItems(0) is the item's own Text, the name column.
                    Me.LabelSheetListviewDict(x).SubItems(0).Text = x.Name
                    Me.LabelSheetListviewDict(x).SubItems(1).Text = x.Category
                End If
            End If
        End If
    End Sub

    Private Sub DeleteLabelSheet() Handles TlbLabelSheetsDelete.Click
        If Me.SelectedLabelSheet IsNot Nothing Then
            ' Only the container and list are updated; the removed sheet's PropertyChanged handler
            ' stays attached but its row no longer exists in the dictionary.
            Me.LabelSheetContainer.LabelSheets.Remove(Me.SelectedLabelSheet)
            Me.SelectedLabelSheet = Nothing
            LoadLabelSheetList()
        End If
    End Sub

    Private Sub CloneLabelSheet() Handles TlbLabelSheetsClone.Click
        If Me.SelectedLabelSheet IsNot Nothing Then
            Dim newLabelSheet As New LabelSheet(Me.SelectedLabelSheet)
            ' For a sheet named "A4" the clone is named "A4", then a space, then the localized
            ' copy text.
            newLabelSheet.Name &= Space(1) 'This allows the use of duplicate names since the only way its identified, is by its object ID tag.
            newLabelSheet.Name &= Language.My.Resources.LangResource.Copy
            AddHandler newLabelSheet.PropertyChanged, AddressOf LabelSheetPropertyChanged
            Me.LabelSheetContainer.LabelSheets.Add(newLabelSheet)
            ' Selected before the rebuild so the grid shows the clone, although the rebuilt list
            ' has no row selected.
            Me.SelectedLabelSheet = newLabelSheet
            LoadLabelSheetList()
        End If
    End Sub

#End Region

#Region "Printing"

    ''' <summary>
    ''' Only zoom and the preview button are toggled; both print buttons stay enabled.
    ''' </summary>
    Private Sub BlockPrintingUI() Handles PrinterPaperSelection.BlockPrintingGUI
        Me.TlbMainPreviewZoom.Enabled = False
        Me.TlbMainPreviewShow.Enabled = False
    End Sub

    Private Sub ReleasePrintingUI() Handles PrinterPaperSelection.ReleasePrintingGUI
        Me.TlbMainPreviewZoom.Enabled = True
        Me.TlbMainPreviewShow.Enabled = True
    End Sub

    ''' <summary>
    ''' Prints directly, without a dialog, one copy per label of the test page, using the printer
    ''' and paper chosen in the toolbar; Ctrl+P calls this as well.
    ''' </summary>
    Private Sub PrintPreview(sender As Object, e As EventArgs) Handles TlbMainPrint.Click
        If Me.SelectedLabelSheet IsNot Nothing Then
            Dim documentLabel As New LabelDocument
            With documentLabel
                .LabelSheet = Me.SelectedLabelSheet
                .TestPage = True
            End With

            Dim printEntityLabel As New PrintEntityLabelsheet.PrintEntityLabelSheet
            With printEntityLabel
                .LabelSheet = Me.SelectedLabelSheet
                .CopiesPerLabel = 1
                .IsPrinterConfigured = True
                .PrinterName = Me.PrinterPaperSelection.GetSelectedPrinter
                .PaperName = Me.PrinterPaperSelection.GetSelectedPaper.PaperName
            End With

            Dim labelPrinterController As New LabelPrinterController
            labelPrinterController.Print(printEntityLabel, documentLabel)
        End If
    End Sub

    Private Sub TlbMainPrintDialog_Click(sender As Object, e As EventArgs) Handles TlbMainPrintDialog.Click
        If Me.SelectedLabelSheet IsNot Nothing Then
            Dim documentLabel As New LabelDocument
            With documentLabel
                .LabelSheet = Me.SelectedLabelSheet
                .TestPage = True
            End With

            Dim printEntityLabel As New PrintEntityLabelsheet.PrintEntityLabelSheet
            With printEntityLabel
                .LabelSheet = Me.SelectedLabelSheet
                .CopiesPerLabel = 1
                ' Printer and paper are left unset and marked as not configured, the only
                ' difference from the direct print above.
                .IsPrinterConfigured = False
            End With

            Dim labelPrinterController As New LabelPrinterController
            labelPrinterController.Print(printEntityLabel, documentLabel)
        End If
    End Sub

#End Region

#Region "EventHandling"

#Region "Form"

    Private Sub FormatFormText()
        ' Uses Is Nothing, so unlike the save check an empty path is formatted into the title as
        ' it is.
        If Me.LabelSheetContainer.Path Is Nothing Then
            Me.Text = String.Format(Me.FromTextRaw, Language.My.Resources.LangResource.NewContainer)
        Else
            Me.Text = String.Format(Me.FromTextRaw, Me.LabelSheetContainer.Path)
        End If
    End Sub

    Private Sub MarkDirty() Handles LabelSheetContainer.MarkedDirty
        Me.StaMainIsDirty.Enabled = True
    End Sub

    Private Sub MarkClean() Handles LabelSheetContainer.MarkedClean
        Me.StaMainIsDirty.Enabled = False
    End Sub

    ''' <summary>
    ''' Rebuilding the list fires this with no selected items; the check then keeps the previous
    ''' sheet in the grid.
    ''' </summary>
    Private Sub LstLabelSheets_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstLabelSheets.SelectedIndexChanged
        If Me.LstLabelSheets.SelectedItems.Count = 1 Then
            Me.SelectedLabelSheet = Me.LstLabelSheets.SelectedItems(0).Tag
        End If
    End Sub

    Private Sub FrmLabelSheetEditor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        'Check if dirty
        If LabelSheetContainer.IsDirty And LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim formClosingHelper As New LanviRio.Common.Helpers.FormClosingHelper(Me)
            AddHandler formClosingHelper.SaveChanges, Sub()
                                                          ' A failed save tells the helper to cancel closing,
                                                          ' so unsaved work is not lost.
                                                          formClosingHelper.CancelAssertedFromSaveChanges = SaveLabelSheetContainer() = False
                                                      End Sub
            formClosingHelper.OnClosing(sender, e)
        End If
    End Sub

#End Region

    Private Sub TlbMainOpenLabelDir_Click(sender As Object, e As EventArgs) Handles TlbMainOpenLabelDir.Click
        Dim dirLabelsheetContainer As String = LabelBrowser.GetLabelsheetTemplatesDirectory
        ' Nothing happens if the templates directory does not exist.
        If System.IO.Directory.Exists(dirLabelsheetContainer) Then
            Call New LanviRio.Common.Extern.ProcessStartHelper(False, Nothing, dirLabelsheetContainer).Start()
        End If
    End Sub

    ''' <summary>
    ''' The designer sets KeyPreview, so these shortcuts fire even while the list or property grid
    ''' has focus.
    ''' </summary>
    Private Sub HotKeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.ControlOnly And e.KeyCode = Keys.S Then
            'Control+S Saves actions
            SaveLabelSheetContainer()

        ElseIf e.ControlOnly And e.KeyCode = Keys.N Then
            'Control+N New actions
            NewLabelSheetContainer()

        ElseIf e.ControlOnly And e.KeyCode = Keys.O Then
            'Control+O Open actions
            OpenLabelSheetContainer()

        ElseIf e.ControlOnly And e.KeyCode = Keys.P Then
            'Control+P Print preview
            PrintPreview(TlbMainPrint, New EventArgs)

        ElseIf e.AltOnly And e.KeyCode = Keys.P Then
            'Alt+P Preview
            LoadLabelSheetPreview()

        End If
    End Sub

#End Region

#Region "Startup"

    Private Sub FrmLabelSheetContainerEditor_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.ClampSizeWithinCurrentScreen()
    End Sub

#End Region

End Class
