Imports System.Drawing.Printing

Namespace Common
    ''' <summary>
    ''' Reads the printers installed on this computer and their paper sizes from the system's
    ''' PrinterSettings. An error while listing the printers is kept in InstalledPrintersException
    ''' and the list read so far is returned.
    ''' </summary>
    Public Class PrinterPaperController

        Private _InstalledPrintersException As Exception
        Public ReadOnly Property InstalledPrintersException As Exception
            Get
                Return _InstalledPrintersException
            End Get
        End Property

        Public Function GetInstalledPrinters() As IEnumerable(Of String)
            Dim printers As New List(Of String)
            _InstalledPrintersException = Nothing
            Try
                For Each printerName As String In PrinterSettings.InstalledPrinters
                    printers.Add(printerName)
                Next
            Catch ex As Exception
                _InstalledPrintersException = ex
            End Try
            Return printers
        End Function

        ''' <summary>
        ''' A new PrinterSettings names the system's default printer.
        ''' </summary>
        Public Function GetDefaultPrinter() As String
            Return New PrinterSettings().PrinterName
        End Function

        Public Function GetPaperSizes(printerName As String) As IEnumerable(Of PaperSize)
            Dim settings As New PrinterSettings With {.PrinterName = printerName}
            Dim sizes As New List(Of PaperSize)
            For Each paper As PaperSize In settings.PaperSizes
                sizes.Add(paper)
            Next
            Return sizes
        End Function

        Public Function GetPrinterDefaultPaperSize(printerName As String) As PaperSize
            Dim settings As New PrinterSettings With {.PrinterName = printerName}
            Return settings.DefaultPageSettings.PaperSize
        End Function

        Public Function PrinterExists(printerName As String) As Boolean
            Return GetInstalledPrinters().Contains(printerName)
        End Function

        Public Function PaperExists(printerName As String, paperName As String) As Boolean
            Return GetPaperSizes(printerName).Any(Function(paper) paper.PaperName = paperName)
        End Function

    End Class
End Namespace
