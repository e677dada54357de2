Imports System.ComponentModel
Imports System.Drawing.Printing
Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Printing.My.Resources

Namespace Common
    ''' <summary>
    ''' Wired to ParentForm.Shown, it loads the installed printers on a worker thread and fills
    ''' PrinterCombobox and PaperCombobox. After that it reloads the paper sizes each time the
    ''' printer selection changes. Every load pass collects started, failure and finished rules and
    ''' raises them together as one ValidationResult.
    ''' </summary>
    Public Class PrinterPaperSelectionController

#Region "Events"

        ''' <summary>
        ''' Raised once at the end of each load pass. It carries every rule added during that pass,
        ''' failures included.
        ''' </summary>
        Public Event ValidationResultAvailable(sender As Object, e As ValidationResult)
        ''' <summary>
        ''' The matching ReleasePrintingGUI is raised only when a load ends with a paper size
        ''' selected. After a pass that finds no printer or no paper, the GUI stays blocked.
        ''' </summary>
        Public Event BlockPrintingGUI(sender As Object, e As EventArgs)
        Public Event ReleasePrintingGUI(sender As Object, e As EventArgs)

#End Region 'Events

#Region "Constructors"

        Public Sub New()
            RaiseEvent BlockPrintingGUI(Me, New EventArgs)
        End Sub 'New

#End Region 'Constructors

#Region "Properties"

        ''' <summary>
        ''' Declared WithEvents so that FormShown handles this form's Shown event. The form must be
        ''' assigned before it is shown, or no printers are ever loaded.
        ''' </summary>
        Private WithEvents _parentForm As System.Windows.Forms.Form
        <Browsable(True)>
        Public Property ParentForm() As System.Windows.Forms.Form
            Get
                Return Me._parentForm
            End Get
            Set(value As System.Windows.Forms.Form)
                Me._parentForm = value
            End Set
        End Property

        ''' <summary>
        ''' Must be set before ParentForm is shown, because both load passes read and write it
        ''' without a null check.
        ''' </summary>
        Private _PrinterCombobox As System.Windows.Forms.ToolStripComboBox
        <Browsable(True)>
        Public Property PrinterCombobox() As System.Windows.Forms.ToolStripComboBox
            Get
                Return Me._PrinterCombobox
            End Get
            Set(value As System.Windows.Forms.ToolStripComboBox)
                Me._PrinterCombobox = value
            End Set
        End Property

        Private _PaperCombobox As System.Windows.Forms.ToolStripComboBox
        <Browsable(True)>
        Public Property PaperCombobox() As System.Windows.Forms.ToolStripComboBox
            Get
                Return Me._PaperCombobox
            End Get
            Set(value As System.Windows.Forms.ToolStripComboBox)
                Me._PaperCombobox = value
            End Set
        End Property

#End Region 'Properties

#Region "Methods"

        Private Sub OnValidationResultAvailable(v As ValidationResult)
            RaiseEvent ValidationResultAvailable(Me, v)
        End Sub

        ' Vars used to return information from background thread 
        Private asyncInstalledPrinters As IEnumerable(Of String)
        ''' <summary>
        ''' Error recorded by PrinterPaperController while listing printers. FormShown turns it into
        ''' a failed rule but still uses whatever list came back.
        ''' </summary>
        Private asyncInstalledPrintersEx As Exception
        Private asyncDefaultPrinter As String
        Private asyncDefaultPrinterPaperSizes As IEnumerable(Of PaperSize)
        Private asyncDefaultPrinterDefaultPaperSize As PaperSize

        ''' <summary>
        ''' Runs on a worker thread and touches no controls; it only fills the async fields, which
        ''' FormShown reads after its Await. If the default printer is not installed, the first
        ''' installed printer's paper sizes are loaded instead, which matches FormShown selecting
        ''' index 0. With no printers, the paper fields are left unassigned.
        ''' </summary>
        Private Sub FormShownWork()
            Dim ppc As New PrinterPaperController
            asyncInstalledPrinters = ppc.GetInstalledPrinters
            asyncInstalledPrintersEx = ppc.InstalledPrintersException
            asyncDefaultPrinter = ppc.GetDefaultPrinter
            If asyncInstalledPrinters.Contains(asyncDefaultPrinter) Then
                asyncDefaultPrinterPaperSizes = ppc.GetPaperSizes(asyncDefaultPrinter)
                asyncDefaultPrinterDefaultPaperSize = ppc.GetPrinterDefaultPaperSize(asyncDefaultPrinter)
            ElseIf asyncInstalledPrinters.Any Then
                asyncDefaultPrinterPaperSizes = ppc.GetPaperSizes(asyncInstalledPrinters.First)
                asyncDefaultPrinterDefaultPaperSize = ppc.GetPrinterDefaultPaperSize(asyncInstalledPrinters.First)
            End If
        End Sub

        ''' <summary>
        ''' Async Sub event handler: the code after Await resumes on the UI thread, so it can update
        ''' the combo boxes directly.
        ''' </summary>
        Private Async Sub FormShown(sender As Object, e As EventArgs) Handles _parentForm.Shown

            Dim v As New ValidationResult
            v.Rules.Add(New ValidationRuleSucces(LangResource.Printing, LangResource.StartedLoadingDefaultPrinter))
            RaiseEvent BlockPrintingGUI(Me, New EventArgs)
            'Call in background thread
            Await Task.Run(Sub() FormShownWork())

            ' Process result from FormShownWork
            If asyncInstalledPrintersEx IsNot Nothing Then
                v.Rules.Add(New ValidationRuleFailed(LangResource.Printing, LangResource.ErrorWhenRetrievingListOfInstalledPrinters, asyncInstalledPrintersEx))
            End If

            PrinterCombobox.Items.Clear()

            For Each s As String In asyncInstalledPrinters
                PrinterCombobox.Items.Add(s)
            Next

            ' Cleared only when no printer exists at all. In that case the paper box is never
            ' filled and the GUI stays blocked.
            Dim printerFound As Boolean = True

            'Select the default printer - or the first printer if not found
            If PrinterCombobox.Items.Contains(asyncDefaultPrinter) Then
                ' Setting Text on the drop-down selects the item with that name, here the system
                ' default printer.
                PrinterCombobox.Text = asyncDefaultPrinter
                PrinterCombobox.Enabled = True
            ElseIf asyncInstalledPrinters.Any Then
                PrinterCombobox.SelectedIndex = 0
                PrinterCombobox.Enabled = True
            Else
                v.Rules.Add(New ValidationRuleFailed(LangResource.Printing, LangResource.NoPrintersFound))
                PrinterCombobox.Enabled = False
                printerFound = False
            End If

            If printerFound Then
                ' Some printer(s) found         
                AddHandler PrinterCombobox.SelectedIndexChanged, AddressOf Me.LoadPaperSizes

                For Each paper As PaperSize In asyncDefaultPrinterPaperSizes
                    PaperCombobox.Items.Add(paper.PaperName)
                Next

                Dim paperFound As Boolean = True

                ' Prefers the printer's default paper, then the first listed paper. If the printer
                ' reports no sizes, the box is disabled and a failure rule is added.
                If PaperCombobox.Items.Contains(asyncDefaultPrinterDefaultPaperSize.PaperName) Then
                    PaperCombobox.Text = asyncDefaultPrinterDefaultPaperSize.PaperName
                    PaperCombobox.Enabled = True
                ElseIf PaperCombobox.Items.Count > 0 Then
                    PaperCombobox.SelectedIndex = 0
                    PaperCombobox.Enabled = True
                Else
                    v.Rules.Add(New ValidationRuleFailed(LangResource.Printing, LangResource.NoPaperSizesFoundForDefaultPrinter))
                    PaperCombobox.Enabled = False
                    paperFound = False
                End If

                If paperFound Then
                    RaiseEvent ReleasePrintingGUI(Me, New EventArgs)
                End If

            End If

            ' Added even after failures, so every result is bracketed by a started rule and a
            ' finished rule.
            v.Rules.Add(New ValidationRuleSucces(LangResource.Printing, LangResource.FinishedLoadingDefaultPrinter))
            OnValidationResultAvailable(v)

        End Sub

        Public Function GetSelectedPrinter() As String

            Return PrinterCombobox.Text

        End Function

        ''' <summary>
        ''' Rebuilds the paper list from PrinterSettings for the printer named in the drop-down and
        ''' matches by PaperName. When several sizes share a name the last one wins; when none match
        ''' it returns Nothing.
        ''' </summary>
        Public Function GetSelectedPaper() As PaperSize

            Dim settings As New PrinterSettings
            Dim ps As PaperSize = Nothing

            settings.PrinterName = PrinterCombobox.Text

            For Each paper As PaperSize In settings.PaperSizes
                If paper.PaperName = PaperCombobox.Text Then

                    ps = paper

                End If
            Next

            Return ps

        End Function

        ''' <summary>
        ''' Kept apart from the initial-load fields, so a printer change never overwrites what
        ''' FormShown read.
        ''' </summary>
        Private asyncSelectedPrinterPaperSizes As IEnumerable(Of PaperSize)
        Private asyncSelectedPrinterDefaultPaperSize As PaperSize

        ''' <summary>
        ''' Takes the printer name as a parameter because the worker thread must not read the combo
        ''' box.
        ''' </summary>
        Private Sub LoadPaperSizesWork(printerName As String)
            ' Called in background thread
            Dim ppc As New PrinterPaperController
            asyncSelectedPrinterPaperSizes = ppc.GetPaperSizes(printerName)
            asyncSelectedPrinterDefaultPaperSize = ppc.GetPrinterDefaultPaperSize(printerName)
        End Sub

        ''' <summary>
        ''' Handles a printer change. Both drop-downs are disabled while the worker thread runs, so
        ''' the user cannot switch printers in the middle of a load.
        ''' </summary>
        Private Async Sub LoadPaperSizes(sender As Object, e As EventArgs)

            Dim v As New ValidationResult
            v.Rules.Add(New ValidationRuleSucces(LangResource.Printing, LangResource.StartedLoadingSelectedPrinter))
            RaiseEvent BlockPrintingGUI(Me, New EventArgs)
            PrinterCombobox.Enabled = False
            PaperCombobox.Enabled = False

            ' Captured on the UI thread before the Await and handed to the worker.
            Dim selectedPrinter As String = PrinterCombobox.Text

            'Call in background thread
            Await Task.Run(Sub() Me.LoadPaperSizesWork(selectedPrinter))

            'Update GUI
            PaperCombobox.Items.Clear()
            For Each paper As PaperSize In asyncSelectedPrinterPaperSizes
                PaperCombobox.Items.Add(paper.PaperName)
            Next

            Dim paperFound As Boolean = True

            ' Same fallback as the initial load: the printer's default paper, then index 0,
            ' otherwise a failure rule.
            If PaperCombobox.Items.Contains(asyncSelectedPrinterDefaultPaperSize.PaperName) Then
                PaperCombobox.Text = asyncSelectedPrinterDefaultPaperSize.PaperName
            ElseIf PaperCombobox.Items.Count > 0 Then
                PaperCombobox.SelectedIndex = 0
            Else
                v.Rules.Add(New ValidationRuleFailed(LangResource.Printing, LangResource.NoPaperSizesFoundForSelectedPrinter))
                paperFound = False
            End If

            ' The paper box is re-enabled only when a size was selected.
            If paperFound Then
                RaiseEvent ReleasePrintingGUI(Me, New EventArgs)
                PaperCombobox.Enabled = True
            End If

            ' Always re-enabled, so the user can pick another printer after a failed load.
            PrinterCombobox.Enabled = True

            v.Rules.Add(New ValidationRuleSucces(LangResource.Printing, LangResource.FinishedLoadingSelectedPrinter))
            OnValidationResultAvailable(v)

        End Sub

#End Region 'Methods

    End Class
End Namespace
