Imports LanviRio.Common
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.PrintEntityLabelsheet
Imports LanviRio.Printing.Common
Imports LanviRio.Printing.Labels.Library.PrintDocuments

''' <summary>
''' Edits a label sheet held apart from the one passed in: the constructor builds Labelsheet from
''' the source, and the property grid edits only that object, so the source stays as it was and
''' Refresh can rebuild from it. Toolbar actions swap in a new sheet (blank, browsed or rebuilt),
''' rebind the grid and adjust the dirty indicator. Preview and both print paths build a test-page
''' LabelDocument from the current sheet. The printer and paper combo boxes are driven by
''' PrinterPaperSelection, whose block and release events toggle the preview controls, and closing
''' asks for confirmation only while the sheet is dirty.
''' </summary>
Public Class FrmLabelSheetEditor

    Private ReadOnly FormHelp As New LanviRio.Common.FormHelpHelper(Me, LanviRio.Common.FormHelpHelper.ApplicationId.DpLabels)


    Private WithEvents DocLabel As New LabelDocument
    ''' <summary>
    ''' The constructor wires this to the printer and paper combo boxes. Its block and release
    ''' events drive BlockPrintingUI and ReleasePrintingUI.
    ''' </summary>
    Private WithEvents PrinterPaperSelection As New PrinterPaperSelectionController

    ''' <summary>
    ''' The form font is scaled before InitializeComponent so the designer layout is built with the
    ''' larger size. The toolbar and combo box fonts are then scaled separately.
    ''' </summary>
    Public Sub New(labelSheetSource As ILabelSheet)

        'Fonts vergroessern
        Me.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(Me.Font)


        ' Der Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        Dim g As Graphics
        g = Me.CreateGraphics()

        TlbMain.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        TlbMainPreviewZoom.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(TlbMainPreviewZoom.Font)
        TlbMainPreviewPrinter.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(TlbMainPreviewPrinter.Font)
        TlbMainPreviewPaper.Font = LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(TlbMainPreviewPaper.Font)


        LanviRio.Common.Helpers.ImageScalingHelper.ScaleToolStrip(TlbMain, g)
        LanviRio.Common.Helpers.ImageScalingHelper.ScaleStatusStrip(StaMain, g)
        g.Dispose()


        TlbMain.ApplyNewlines()


        PrinterPaperSelection.PrinterCombobox = TlbMainPreviewPrinter
        PrinterPaperSelection.PaperCombobox = TlbMainPreviewPaper
        PrinterPaperSelection.ParentForm = Me

        TlbMainPreviewZoom.LoadZoomLevels()

        _SourceLabelsheet = labelSheetSource
        ' The grid edits this object, not labelSheetSource, so TlbRefresh_Click can rebuild from
        ' the untouched source.
        Labelsheet = New LabelSheet(_SourceLabelsheet)


        LoadLabelSheet()


    End Sub

    Private _SourceLabelsheet As ILabelSheet
    Public ReadOnly Property SourceLabelsheet As ILabelSheet
        Get
            Return _SourceLabelsheet
        End Get
    End Property

    ''' <summary>
    ''' Declared WithEvents, so assigning a new sheet through Labelsheet moves the MarkedDirty and
    ''' MarkedClean handlers to that sheet automatically.
    ''' </summary>
    Private WithEvents _labelSheet As ILabelSheet
    Public Property Labelsheet As ILabelSheet
        Get
            Return _labelSheet
        End Get
        Private Set(value As ILabelSheet)
            _labelSheet = value
        End Set
    End Property

    Private Sub LoadLabelSheet()


        'Labelsheet laden
        PrgLabelSheet.SelectedObject = Labelsheet


    End Sub

    ''' <summary>
    ''' Reuses the single DocLabel. Reassigning Document and calling InvalidatePreview makes the
    ''' control render the pages again with the current printer, paper and sheet.
    ''' </summary>
    Private Sub LoadLabelSheetPreview()


        'preview
        DocLabel.TestPage = True
        DocLabel.LabelSheet = Labelsheet

        'select printer and paper
        DocLabel.PrinterSettings.PrinterName = PrinterPaperSelection.GetSelectedPrinter
        DocLabel.DefaultPageSettings.PaperSize = PrinterPaperSelection.GetSelectedPaper

        'clear preview control
        CntPrintPreviewControl.Document = DocLabel
        CntPrintPreviewControl.InvalidatePreview()

    End Sub


    Private Sub BlockPrintingUI() Handles PrinterPaperSelection.BlockPrintingGUI
        TlbMainPreviewZoom.Enabled = False
        TlbMainPreviewShow.Enabled = False
    End Sub

    Private Sub ReleasePrintingUI() Handles PrinterPaperSelection.ReleasePrintingGUI
        TlbMainPreviewZoom.Enabled = True
        TlbMainPreviewShow.Enabled = True
    End Sub


    ''' <summary>
    ''' Despite its name, this prints straight to the printer and paper chosen in the toolbar.
    ''' IsPrinterConfigured is True, so the controller receives a complete target.
    ''' </summary>
    Private Sub PrintPreview(sender As Object, e As EventArgs) Handles TlbMainPrint.Click 'PrintPreview

        If Labelsheet Is Nothing Then
            Exit Sub
        End If

        'doc initialization
        Dim docToPrint As New LabelDocument
        docToPrint.LabelSheet = Labelsheet
        docToPrint.TestPage = True

        'pes configuration
        Dim pesToPrint As New Domain.PrintEntityLabelsheet.PrintEntityLabelSheet
        pesToPrint.LabelSheet = Labelsheet
        pesToPrint.CopiesPerLabel = 1
        pesToPrint.IsPrinterConfigured = True
        pesToPrint.PrinterName = PrinterPaperSelection.GetSelectedPrinter
        pesToPrint.PaperName = PrinterPaperSelection.GetSelectedPaper.PaperName


        Dim controller As New LabelPrinterController

        controller.Print(pesToPrint, docToPrint)


    End Sub

    ''' <summary>
    ''' Unlike PrintPreview, no printer or paper is set and IsPrinterConfigured is False. The choice
    ''' is left to the controller.
    ''' </summary>
    Private Sub TlbMainPrintDialog_Click(sender As Object, e As EventArgs) Handles TlbMainPrintDialog.Click

        If Labelsheet Is Nothing Then
            Exit Sub
        End If

        'doc initialization
        Dim docToPrint As New LabelDocument
        docToPrint.LabelSheet = Labelsheet
        docToPrint.TestPage = True


        'Pes configuration
        Dim pesToPrint As New Domain.PrintEntityLabelsheet.PrintEntityLabelSheet
        pesToPrint.LabelSheet = Labelsheet
        pesToPrint.CopiesPerLabel = 1
        pesToPrint.IsPrinterConfigured = False


        Dim controller As New LabelPrinterController

        controller.Print(pesToPrint, docToPrint)


    End Sub
    Private Sub MarkDirty() Handles _labelSheet.MarkedDirty
        StaMainIsDirty.Enabled = True
    End Sub
    Private Sub MarkClean() Handles _labelSheet.MarkedClean
        StaMainIsDirty.Enabled = False
    End Sub

    Private Sub TlbMainPreviewShow_Click(sender As Object, e As EventArgs) Handles TlbMainPreviewShow.Click
        LoadLabelSheetPreview()
    End Sub


    ''' <summary>
    ''' VB And evaluates both sides. Closing continues without a prompt unless the sheet is dirty
    ''' and the confirmation setting is on. For example, with IsDirty True and the setting False,
    ''' the test is Not False, so the sub exits.
    ''' </summary>
    Private Sub FrmLabelSheetEditor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If Not (Labelsheet.IsDirty And Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation) Then
            Exit Sub
        End If

        Dim _FormClosingHelper As New LanviRio.Common.Helpers.FormClosingHelper(Me)

        ' Saving means accepting the edited sheet: marking it clean and returning OK to the
        ' caller.
        AddHandler _FormClosingHelper.SaveChanges, Sub()
                                                       Labelsheet.MarkClean()
                                                       DialogResult = DialogResult.OK
                                                   End Sub
        _FormClosingHelper.OnClosing(sender, e)


    End Sub
    Private Sub TlbAccept_Click(sender As Object, e As EventArgs) Handles TlbAccept.Click
        ' Marking clean before Close makes FormClosing skip the unsaved-changes prompt.
        Labelsheet.MarkClean()
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub TlbRefresh_Click(sender As Object, e As EventArgs) Handles TlbRefresh.Click

        Labelsheet = New LabelSheet(_SourceLabelsheet)

        ' The form's MarkClean is called directly to reset the status label, because the freshly
        ' built sheet has raised no MarkedClean event.
        MarkClean()
        LoadLabelSheet()

    End Sub
    Private Sub TlbBrowse_Click(sender As Object, e As EventArgs) Handles TlbBrowse.Click

        Dim labelProvider As New LabelBrowser
        Dim labelBrowseResult As ILabelSheet = labelProvider.BrowseLabelSheet

        ' Nothing means the browse was cancelled, and the current sheet is kept.
        If labelBrowseResult Is Nothing Then
            Exit Sub
        End If

        Labelsheet = New LabelSheet(labelBrowseResult)
        ' A loaded sheet differs from the source, so it starts dirty and closing will ask first.
        Labelsheet.MarkDirty()
        LoadLabelSheet()

    End Sub

    Private Sub TlbNew_Click(sender As Object, e As EventArgs) Handles TlbNew.Click
        Labelsheet = New LabelSheet()
        Labelsheet.MarkDirty()
        LoadLabelSheet()
    End Sub


    ''' <summary>
    ''' KeyPreview is set in the designer, so these keys reach the form before the focused control.
    ''' Shift+Ctrl+S is tested first so it is not taken for another shortcut. Ctrl+P prints
    ''' directly, Alt+P only refreshes the preview, and F5 is matched whatever modifiers are held.
    ''' </summary>
    Private Sub HotKeys(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        'Save
        If e.Shift And LanviRio.Common.Extensions.ControlOnly(e) And e.KeyCode = Keys.S Then 'save
            TlbAccept_Click(sender, e)
            Me.Close()
        ElseIf LanviRio.Common.Extensions.ControlOnly(e) And e.KeyCode = Keys.N Then 'new
            TlbNew_Click(sender, e)
        ElseIf LanviRio.Common.Extensions.ControlOnly(e) And e.KeyCode = Keys.O Then
            TlbBrowse_Click(sender, e)
        ElseIf LanviRio.Common.Extensions.ControlOnly(e) And e.KeyCode = Keys.P Then  'printpreview
            PrintPreview(TlbMainPrint, New EventArgs)
        ElseIf LanviRio.Common.Extensions.AltOnly(e) And e.KeyCode = Keys.P Then 'reload preview
            LoadLabelSheetPreview()
        ElseIf e.KeyCode = Keys.F5 Then 'refresh
            TlbRefresh_Click(sender, e)
        End If

    End Sub


    Private Sub FrmLabelSheetEditor_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.ClampSizeWithinCurrentScreen
    End Sub
End Class
