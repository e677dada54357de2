Imports System.Drawing.Printing
Imports LanviRio.Common
Imports LanviRio.Common.Language

''' <summary>
''' Prints a PrintDocument and returns True if Print returns without throwing. On any exception it
''' builds a ValidationResult that holds a failure carrying the exception and a warning about PDF
''' printers and files in use. It then shows that result modally in FrmValidationResults, with a
''' title that includes the printer name, and returns False.
''' </summary>
Public Class Printing
    Public Shared Function TryPrint(p As PrintDocument) As Boolean
        Dim result As ValidationResult = New ValidationResult

        Try
            ' Mono's printer Graphics misplace text; there each page is printed as an image of the page.
            If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso TypeOf p.PrintController IsNot Common.Helpers.RasterPrintController Then p.PrintController = New Common.Helpers.RasterPrintController(p.PrintController)
            p.Print()
            Return True
        Catch ex As Exception
            result.Rules.Add(New Common.ValidationRuleFailed(Language.My.Resources.LangResource.Printing, Language.My.Resources.LangResource.AnErrorOccuredDuringPrinting, ex))
            result.Rules.Add(New Common.ValidationRuleWarning(Language.My.Resources.LangResource.Printing, Language.My.Resources.LangResource.WhenUsingAPDFPrinterAndOverwritingAnExistingFileMakeSureTheFileIsNotUsedByAnotherProgram))

            Dim pName As String = String.Empty
            ' The printer name stays empty when the document or its settings are Nothing.
            If p IsNot Nothing AndAlso p.PrinterSettings IsNot Nothing Then pName = p.PrinterSettings.PrinterName

            Using f As New FrmValidationResults(result, My.Resources.LangResource.Printer + pName, My.Resources.LangResource.PrintingResult)
                f.ShowDialog()
            End Using

            Return False
        End Try

    End Function
End Class
