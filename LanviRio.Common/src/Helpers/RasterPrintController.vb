Imports System.Drawing.Printing

Namespace Helpers

    ''' <summary>
    ''' Sends a document's pages to the printer as images. Mono's printer graphics place and size
    ''' text at 100/72 of where GDI+ puts it (lines and images land right), so printed text misses
    ''' its boxes or falls off the page. Each page is drawn first into a bitmap, in the same units
    ''' as on a printer (1/100 inch, twice as fine as those units), and that bitmap is then drawn
    ''' over the whole printer page.
    ''' </summary>
    Public Class RasterPrintController
        Inherits PrintController

        ''' <summary>
        ''' Bitmap pixels per 1/100 inch: 2 gives 200 dots per inch.
        ''' </summary>
        Private Const FACTOR As Integer = 2

        Private ReadOnly Printer As PrintController
        Private printerGraphics As Graphics
        Private page As Bitmap
        Private pageGraphics As Graphics
        Private pageSize As Size

        Public Sub New(printer As PrintController)
            Me.Printer = printer
        End Sub

        Public Overrides ReadOnly Property IsPreview As Boolean
            Get
                Return Printer.IsPreview
            End Get
        End Property

        Public Overrides Sub OnStartPrint(document As PrintDocument, e As PrintEventArgs)
            Printer.OnStartPrint(document, e)
        End Sub

        Public Overrides Function OnStartPage(document As PrintDocument, e As PrintPageEventArgs) As Graphics
            printerGraphics = Printer.OnStartPage(document, e)
            pageSize = e.PageBounds.Size
            ' Mono gives portrait page bounds for a landscape page; its margins are turned already.
            If e.PageSettings.Landscape AndAlso pageSize.Width < pageSize.Height Then pageSize = New Size(pageSize.Height, pageSize.Width)
            page = New Bitmap(pageSize.Width * FACTOR, pageSize.Height * FACTOR)
            page.SetResolution(100, 100)
            pageGraphics = Graphics.FromImage(page)
            pageGraphics.Clear(Color.White)
            pageGraphics.ScaleTransform(FACTOR, FACTOR)
            Return pageGraphics
        End Function

        Public Overrides Sub OnEndPage(document As PrintDocument, e As PrintPageEventArgs)
            pageGraphics.Dispose()
            printerGraphics.PageUnit = GraphicsUnit.Display
            printerGraphics.DrawImage(page, New Rectangle(Point.Empty, pageSize))
            page.Dispose()
            Printer.OnEndPage(document, e)
        End Sub

        Public Overrides Sub OnEndPrint(document As PrintDocument, e As PrintEventArgs)
            Printer.OnEndPrint(document, e)
        End Sub

    End Class

End Namespace
