Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports LanviRio.Printing.Labels.Library.PrintDocuments
Imports LanviRio.UI
Imports LanviRio.Domain.PrintEntityLabelsheet

Public Class LabelPrinterController

    ''' <summary>
    ''' Returns TryPrint's result when printing is attempted; a preconfigured printer that is
    ''' missing, or lacks the named paper, shows a warning and returns False without falling back to
    ''' the print dialog.
    ''' </summary>
    Public Function Print(entityLbl As PrintEntityLabelSheet, prt As LabelDocument) As Boolean

        If entityLbl.IsPrinterConfigured Then
            Dim pS = New PrinterSettings
            pS.PrinterName = entityLbl.PrinterName

            ' IsValid is false when no printer with this name is installed on this computer.
            If pS.IsValid Then
                Dim setForm as Boolean = False
                For Each paperForm As PaperSize In pS.PaperSizes
                    'match paper name
                    If paperForm.PaperName = entityLbl.PaperName Then
                        pS.DefaultPageSettings.PaperSize = paperForm
                        setForm = True
                        Exit For
                    End If
                Next

                If setForm Then
                    prt.PrinterSettings = pS
                    Return UI.Components.Printing.TryPrint(prt)
                Else
                    MessageBox.Show(String.Format(LanviRio.Common.Language.My.Resources.LangResource.PrinterWasFoundOnThisComputer0CouldNotFindPaperWithinThePrinter1CheckPreConfiguredPrinterSettingsInLabelsheet, entityLbl.PrinterName, entityLbl.PaperName), LanviRio.Common.Language.My.Resources.LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Else
                MessageBox.Show(String.Format(LanviRio.Common.Language.My.Resources.LangResource.CouldNotFindPrinterOnThisComputer0CheckPreConfiguredPrinterSettingsInLabelsheet, entityLbl.PrinterName), LanviRio.Common.Language.My.Resources.LangResource.Message, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End If

        If Not entityLbl.IsPrinterConfigured Then
            ' Without preconfiguration the user picks printer and paper; cancelling the dialog
            ' returns False.
            Using dlg As New PrintDialog
                ' Attaching the document lets the dialog write the user's choice into
                ' prt.PrinterSettings before printing.
                dlg.Document = prt
                If dlg.ShowDialog = DialogResult.OK Then
                    Return UI.Components.Printing.TryPrint(prt)
                End If
            End Using
        End If

        Return False
    End Function


End Class
