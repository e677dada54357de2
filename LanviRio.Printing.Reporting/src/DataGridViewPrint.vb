Imports System.Drawing.Printing
Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Printing
Imports LanviRio.Common.Helpers
Imports System.Windows.Forms
Imports LanviRio.UI.Components


''' <summary>
''' A grid that prints itself. BeginPrint resets the paging state and page settings. PrintPage is
''' then raised once per page and resumes at mRow, drawing the title and header bands only when
''' newpage is set. EndPrint compares the pages printed with the count predicted on the first page.
''' </summary>
Public Class DataGridViewPrint
    Inherits DataGridView
    'see also following links for other samples on printing
    'http://www.codeproject.com/KB/database/a_preview_grid.aspx?msg=2244440
    'http://www.codeproject.com/KB/printing/GridPrint.aspx

    Public Event PrintCompleted As PrintCompletedEventHandler

    ''' <summary>
    ''' One document serves both preview and real printing. WithEvents lets the Handles clauses
    ''' below attach BeginPrint, PrintPage and EndPrint to it.
    ''' </summary>
    Private WithEvents PrintDocument As PrintDocument = New PrintDocument
    Private WithEvents PrintPreviewDialog As PrintPreviewDialog = New PrintPreviewDialog
    Private WithEvents PrintDialog As PrintDialog = New PrintDialog

    ''' <summary>
    ''' Index of the next grid row to print. It carries over between PrintPage calls, so each page
    ''' starts where the previous one stopped.
    ''' </summary>
    Private mRow As Integer = 0
    ''' <summary>
    ''' Set at every page break, so the next PrintPage call draws the title band and column headers
    ''' before any data.
    ''' </summary>
    Private newpage As Boolean = True
    ''' <summary>
    ''' True only until the first PrintPage call finishes. It gates the size-to-fit factor and the
    ''' page-count prediction, so both are computed once per run.
    ''' </summary>
    Private firstPage As Boolean = True
    ''' <summary>
    ''' Predicted by GetPageCount on the first page and shown as the "of y" part of the page header.
    ''' </summary>
    Private maxPageCount As Integer
    ''' <summary>
    ''' Increased at each page break, so it is the number of the page being drawn and, after the
    ''' run, the number of pages printed.
    ''' </summary>
    Private currPageCount As Integer = 1
    ''' <summary>
    ''' Multiplier applied to every printed cell width; 1 leaves the grid widths as they are.
    ''' </summary>
    Private clnSizeToFitFactor As Double = 1
    ''' <summary>
    ''' Captured once in BeginPrint, so every page of one run shows the same timestamp.
    ''' </summary>
    Private dateTimeOfPrintString As String
    Private fmt As StringFormat
    ''' <summary>
    ''' Upper limit on a drawn row's height, so that even a very tall row fits on a page below the
    ''' two header bands.
    ''' </summary>
    Private maxCellHeight As Integer
    ''' <summary>
    ''' Cleared only while ShowPrintDialog prints. BeginPrint copies PrinterName and PaperSize into
    ''' the document only while it is True.
    ''' </summary>
    Private isPreview As Boolean = True
    ''' <summary>
    ''' Emptied in BeginPrint and filled on the first DrawMargins call of a run.
    ''' </summary>
    Private printableAreaCache As RectangleF


    ''' <summary>
    ''' Used as title of the report
    ''' </summary>
    Property ReportTitle As String = My.Resources.LangResource.MyReport

    ''' <summary>
    ''' Shrink or expand columns depending of number of columns or width of containing page          
    ''' </summary>
    Property ColumnsSizeToFit As Boolean = True

    ''' <summary>
    ''' Manage the layout of the page
    ''' </summary>
    Property Landscape As Boolean = True

    ''' <summary>
    ''' If False images are never scaled up beyond their original size when printed
    ''' </summary>
    Property AllowImageUpscaling As Boolean = True

    Public Sub New()
        MyBase.New()
        ' The placeholder new row would otherwise be counted and printed as data; the row loops
        ' also stop at IsNewRow.
        MyBase.AllowUserToAddRows = False
    End Sub


    Public ReadOnly Property PrintDocumentReport() As PrintDocument
        Get
            Return PrintDocument
        End Get
    End Property

    ''' <summary>
    ''' During printing this is the page being drawn; after a run it is the number of pages printed.
    ''' </summary>
    Public ReadOnly Property PageCount() As Integer
        Get
            Return currPageCount
        End Get
    End Property

    Public Property PrinterName As String

    Public Property PaperSize As PaperSize

    ''' <summary>
    ''' Replaced with a new instance at every BeginPrint, so it holds only the messages, warnings
    ''' and failures of the latest run.
    ''' </summary>
    ReadOnly Property ValidationResult As ValidationResult

    ''' <summary>
    ''' If true, the Printable Area printed by the printer is shown with a blue rectangle
    ''' and the defined Custom Margins with a red rectangle.
    ''' </summary>
    Property PrintMargins As Boolean

    ''' <summary>
    ''' When set to true the CustomMargins property is used for the margins, 
    ''' otherwise one inch margins are used for all sides.
    ''' </summary>
    Property CustomMarginsEnabled As Boolean

    ''' <summary>
    ''' The CustomMargins are only used when CustomMarginsEnabled is set to true.
    ''' </summary>
    Property CustomMargins As Margins
    ''' <summary>
    ''' With showDialog the user's choices replace the document's printer settings; without it the
    ''' PrinterName and PaperSize properties are applied directly. isPreview is cleared around the
    ''' print call so that BeginPrint does not overwrite those settings, then restored for later
    ''' previews.
    ''' </summary>
    Public Function ShowPrintDialog(showDialog As Boolean) As Windows.Forms.DialogResult
        Dim result As DialogResult
        If showDialog Then
            PrintDialog.Document = PrintDocument
            ' The dialog opens with the document's current settings, so the user starts from what
            ' was last used.
            PrintDialog.PrinterSettings = PrintDocument.PrinterSettings
            PrintDialog.AllowSomePages = False
            PrintDialog.UseEXDialog = False

            result = PrintDialog.ShowDialog()
            If result = DialogResult.OK Then
                ' The chosen printer settings are copied back before printing starts.
                PrintDocument.PrinterSettings = PrintDialog.PrinterSettings
                isPreview = False
                If LanviRio.UI.Components.Printing.TryPrint(PrintDocument) Then
                    result = DialogResult.OK
                End If
                isPreview = True
            End If
        Else
            ' The silent path prints on the configured printer and paper without asking the user.
            PrintDocument.PrinterSettings.PrinterName = PrinterName
            PrintDocument.DefaultPageSettings.PaperSize = PaperSize
            isPreview = False
            If LanviRio.UI.Components.Printing.TryPrint(PrintDocument) Then
                result = DialogResult.OK
            End If
            isPreview = True
        End If
        Return result
    End Function

    ''' <summary>
    ''' Preview runs the same BeginPrint, PrintPage and EndPrint cycle with isPreview True, so
    ''' PrinterName and PaperSize are applied inside BeginPrint.
    ''' </summary>
    Public Sub ShowPrintPreviewDialog()
        PrintPreviewDialog.WindowState = FormWindowState.Maximized
        PrintPreviewDialog.StartPosition = FormStartPosition.CenterScreen
        PrintPreviewDialog.Document = PrintDocument
        PrintPreviewDialog.ShowDialog()
    End Sub

    Private Sub PrintDocument_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument.BeginPrint
        _ValidationResult = New ValidationResult()
        ' Emptying the cache makes DrawMargins read PrintableArea again for the settings of this
        ' run.
        printableAreaCache = Nothing
        ValidationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Printing, My.Resources.LangResource.StartedReportPrinting))
        ' PrintPage reads Rows(mRow) and divides by the total visible width. Printing is therefore
        ' cancelled, with a failure recorded, when there are no rows or no visible columns.
        If Rows.Count <= 0 Then
            ValidationResult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.Printing, My.Resources.LangResource.NoRowsPresent))
            e.Cancel = True
            Exit Sub
        ElseIf Not Columns.Cast(Of DataGridViewColumn).Any(Function(c) c.Visible) Then
            ValidationResult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.Printing, My.Resources.LangResource.NoColumnsPresent))
            e.Cancel = True
            Exit Sub
        End If

        If PrintMargins Then
            ValidationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Printing, My.Resources.LangResource.MarginsAreShownBlueRectangleIndicatesPhysicalPrintableAreaFromPrinterDriverForThisPaper))
            ValidationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Printing, My.Resources.LangResource.MarginsAreShownRedRectangleIndicatesAreaUsedForPrintingCanBeAdjustedByCustomMargins))
        End If

        ' The same document is reused across previews and prints, so every paging field must start
        ' fresh. Without this reset, a stale mRow would begin the report partway through the grid.
        mRow = 0
        newpage = True
        firstPage = True
        currPageCount = 1
        clnSizeToFitFactor = 1
        ' One shared format is used for headers and cells: no clipping, ellipsis trimming and
        ' vertical centering. Its horizontal alignment is overwritten per cell by
        ' ApplyCellAligment.
        fmt = New StringFormat(StringFormatFlags.NoClip)
        fmt.LineAlignment = StringAlignment.Center
        fmt.Trimming = StringTrimming.EllipsisCharacter

        dateTimeOfPrintString = Now.ToString(GlobalizationHelper.ShortDateTimePattern)

        If isPreview Then
            PrintDocument.PrinterSettings.PrinterName = PrinterName
            PrintDocument.DefaultPageSettings.PaperSize = PaperSize
        End If
        ' Orientation is applied on every run, so a change to Landscape between runs takes effect.
        PrintDocument.DefaultPageSettings.Landscape = Landscape

        If CustomMarginsEnabled Then
            PrintDocument.DefaultPageSettings.Margins = CustomMargins
        Else
            ' Margins are in hundredths of an inch, so 100 gives one inch on every side.
            PrintDocument.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(100, 100, 100, 100)
        End If

        ' With the origin at the page corner, MarginBounds coordinates can be drawn as they are,
        ' and DrawMargins can draw PrintableArea in the same page coordinates.
        PrintDocument.OriginAtMargins = False
    End Sub

    ''' <summary>
    ''' Draws one page starting at row mRow. Before drawing each following row it checks whether
    ''' that row still fits, and it sets HasMorePages when the row does not.
    ''' </summary>
    Private Sub PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage
        Dim clnWidthTotal As Integer
        Dim p As Pen = Pens.Black
        ' The usable height is the margin height minus the title band, the header band and four
        ' pen widths. For example, margins from 100 to 750, ColumnHeadersHeight 23 and a 1-unit
        ' pen give 650 - 46 - 4 = 600.
        maxCellHeight = e.MarginBounds.Bottom - e.MarginBounds.Top - (2 * MyBase.ColumnHeadersHeight) - CInt(4 * p.Width)
        Dim yTopCell As Integer = e.MarginBounds.Top
        Dim hRect As Rectangle
        Dim xStartCell As Integer
        Dim maxRowHeight As Integer = 0

        Dim row As DataGridViewRow
        'ajust clnSizeToFitFactor for the first page only (used for columns 'size to fit')
        If firstPage AndAlso ColumnsSizeToFit Then
            ' Visible cell widths of the current row are summed and divided into the writable
            ' width. For example, margins 100 to 1000 give 900; columns of 300 and 300 give a
            ' factor of 1.5, so each column prints 450 wide.
            row = MyBase.Rows(mRow)
            Dim totalGridWidth As Integer = e.MarginBounds.Right - e.MarginBounds.Left 'this is the actual writable part of gridview
            For Each cell As DataGridViewCell In row.Cells
                If cell.Visible Then
                    clnWidthTotal += cell.Size.Width
                End If
            Next
            clnSizeToFitFactor = totalGridWidth / clnWidthTotal
        End If

        'Calculate maxPageCount only for the first page
        If firstPage Then
            ' GetPageCount relies on maxCellHeight, which is computed above, and on mRow, which is
            ' still 0 here.
            maxPageCount = GetPageCount(e)
        End If

        If newpage Then
            row = MyBase.Rows(mRow)
            xStartCell = e.MarginBounds.Left
            ' GetRowRight returns the x coordinate where the last fitting column ends, not a width,
            ' so subtracting the left margin gives the band width.
            Dim rowRight As Integer = GetRowRight(e, row, ColumnsSizeToFit, clnSizeToFitFactor)

            'Print the header containing title, date and pagecount
            hRect = New Rectangle(xStartCell, yTopCell, rowRight - xStartCell, MyBase.ColumnHeadersHeight)
            ' The title band spans from the left margin to the end of the printed columns, so it
            ' lines up with the header row below it.
            e.Graphics.FillRectangle(Brushes.LightGray, hRect)
            e.Graphics.DrawRectangle(p, hRect)
            Dim sf As StringFormat = New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
            ' All three strings share one rectangle and differ only in alignment: page number at
            ' the right, date at the left and title in the centre.
            e.Graphics.DrawString(String.Format(My.Resources.LangResource.Page0Of1, currPageCount, maxPageCount), MyBase.Font, Brushes.Black, hRect, sf)
            sf.Alignment = StringAlignment.Near
            e.Graphics.DrawString(dateTimeOfPrintString, MyBase.Font, Brushes.Black, hRect, sf)
            sf.Alignment = StringAlignment.Center
            Using boldFont As New Font(MyBase.Font, FontStyle.Bold)
                e.Graphics.DrawString(ReportTitle, boldFont, Brushes.Black, hRect, sf)
            End Using
            sf.Dispose()

            'title printed, now move the ypos to the position of where the cells are printed
            yTopCell += MyBase.ColumnHeadersHeight

            'Print the gridview header
            For Each cell As DataGridViewCell In row.Cells
                If cell.Visible = True Then
                    ' Header widths use the same factor as the data cells, so the header cells and
                    ' the data columns line up.
                    hRect = New Rectangle(xStartCell, yTopCell, cell.Size.Width * clnSizeToFitFactor, MyBase.ColumnHeadersHeight)
                    ' Columns can only overflow when size-to-fit is off. The first column that
                    ' crosses the right margin ends the header row, and a warning is added again
                    ' on every page. The data loop stops at the same column.
                    If Not ColumnsSizeToFit And xStartCell + hRect.Width > e.MarginBounds.Right Then
                        ValidationResult.Rules.Add(New ValidationRuleWarning(My.Resources.LangResource.Printing, String.Format(My.Resources.LangResource.Column0ExceededPageBoundsAndWasIgnoredAllFurtherColumnsAreIgnoredAsWell, MyBase.Columns(cell.ColumnIndex).HeaderText)))
                        Exit For
                    End If
                    e.Graphics.FillRectangle(Brushes.LightGray, hRect)
                    e.Graphics.DrawRectangle(p, hRect)
                    ApplyCellAligment(Me, cell, fmt, hRect)
                    e.Graphics.DrawString(MyBase.Columns(cell.ColumnIndex).HeaderText, MyBase.Font, Brushes.Black, hRect, fmt)

                    'calculate column values
                    xStartCell += hRect.Width
                    maxRowHeight = Math.Max(maxRowHeight, hRect.Height)
                End If
            Next
            ' Data starts directly below the header row.
            yTopCell += maxRowHeight
        End If

        ' Both flags are cleared once the header has been drawn; newpage is set again only at a
        ' page break.
        newpage = False
        firstPage = False

        'Print the data
        For i As Integer = mRow To MyBase.RowCount - 1
            If MyBase.Rows(i).IsNewRow Then Exit For
            row = MyBase.Rows(i)
            maxRowHeight = 0
            xStartCell = e.MarginBounds.Left

            'handle each cell seperately
            For Each cell As DataGridViewCell In row.Cells
                If cell.Visible Then
                    ' Height is capped at maxCellHeight, so text in a taller row is shortened with
                    ' an ellipsis.
                    hRect = New Rectangle(xStartCell, yTopCell, cell.Size.Width * clnSizeToFitFactor, MyBase.Rows(i).Height)
                    hRect.Height = Math.Min(hRect.Height, maxCellHeight)
                    ' The data loop uses the same cut-off as the header row, without adding a
                    ' further warning.
                    If Not ColumnsSizeToFit And xStartCell + hRect.Width > e.MarginBounds.Right Then
                        Exit For
                    End If

                    e.Graphics.DrawRectangle(Pens.Black, hRect)
                    ApplyCellAligment(Me, cell, fmt, hRect)

                    ' Text box cells in this column type print a swatch filled with the cell's
                    ' colour instead of text.
                    Dim isColorColumn As Boolean = TypeOf MyBase.Columns(cell.ColumnIndex) Is DataGridViewColorColumn

                    If TypeOf cell Is DataGridViewTextBoxCell Then
                        'print text and value of textboxes
                        If isColorColumn Then
                            Using bs As Brush = New SolidBrush(CType(cell.Value, Color))
                                e.Graphics.FillRectangle(bs, hRect)
                            End Using
                            ' The border is redrawn because the fill covered it.
                            e.Graphics.DrawRectangle(Pens.Black, hRect)
                        Else
                            Dim s As String = cell.FormattedValue.ToString.LimitForGdiPlus()
                            e.Graphics.DrawString(s, MyBase.Font, Brushes.Black, hRect, fmt)
                        End If
                    ElseIf TypeOf cell Is DataGridViewImageCell Then
                        'print image
                        Dim image As Image = CType(cell.Value, Image)
                        If image IsNot Nothing Then
                            'calculate ratio and dimensions of the picture
                            Dim wRatio As Single = (hRect.Width - (p.Width * 2)) / (image.Width)
                            Dim hRatio As Single = (hRect.Height - (p.Width * 2)) / (image.Height)
                            Dim rRatio As Single = Math.Min(wRatio, hRatio)
                            ' This keeps the ratio at 1 or below, so small images print at their
                            ' original size.
                            If Not AllowImageUpscaling And rRatio > 1 Then : rRatio = 1 : End If
                            Dim xPos As Single = xStartCell + CInt(p.Width) + ((hRect.Width - p.Width * 2) / 2 - image.Width * rRatio / 2)
                            Dim yPos As Single = yTopCell + CInt(p.Width) + ((hRect.Height - p.Width * 2) / 2 - image.Height * rRatio / 2)
                            Dim RectImage As Rectangle = New Rectangle(CInt(xPos), CInt(yPos), CInt(image.Width * rRatio), CInt(image.Height * rRatio))
                            e.Graphics.DrawImage(image, RectImage)
                        End If
                    End If

                    'calculate column values
                    xStartCell += hRect.Width
                    maxRowHeight = Math.Max(maxRowHeight, hRect.Height)
                End If
            Next
            ' The row advances by the tallest cell drawn in it.
            yTopCell += maxRowHeight

            ' mRow moves past each printed row, so the next page resumes at the first unprinted
            ' row.
            mRow = i + 1
            Dim nextRowHeight As Integer

            ' At the end of the grid the overlay is drawn and HasMorePages stays False, which ends
            ' the run.
            Dim noMoreRows = mRow > MyBase.RowCount - 1
            If noMoreRows Then
                DrawMargins(e)
                Exit For
            End If

            Dim isNewRow = MyBase.Rows(mRow).IsNewRow
            If isNewRow Then
                DrawMargins(e)
                Exit For
            End If

            ' Before drawing the next row, its capped height is checked against the space left.
            ' For example, yTopCell 740, next row 22 and bottom 750 give 762 > 750, so a new page
            ' starts.
            nextRowHeight = Math.Min(MyBase.Rows(mRow).Height, maxCellHeight)
            Dim sum = yTopCell + nextRowHeight
            Dim reachedBottomMargin As Boolean = sum > e.MarginBounds.Bottom
            If reachedBottomMargin Then
                currPageCount += 1
                newpage = True
                e.HasMorePages = True
                DrawMargins(e)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws a blue rectangle from the printer's PrintableArea and a red one around MarginBounds.
    ''' It is called at the end of every page and has no effect unless PrintMargins is set.
    ''' </summary>
    Private Sub DrawMargins(ByVal e As PrintPageEventArgs)
        If PrintMargins Then
            ' The empty RectangleF equals Nothing, so the cache is filled on the first call of
            ' each run.
            If printableAreaCache = Nothing Then
                printableAreaCache = PrintDocument.DefaultPageSettings.PrintableArea
            End If
            Dim top As Integer = CInt(Math.Floor(printableAreaCache.Top))
            Dim left As Integer = CInt(Math.Floor(printableAreaCache.Left))
            Dim width As Integer = CInt(Math.Floor(printableAreaCache.Width)) - 1
            Dim height As Integer = CInt(Math.Floor(printableAreaCache.Height)) - 1
            ' Portrait draws PrintableArea with its own width and height, and landscape exchanges
            ' them. The -1 keeps the right and bottom edges one unit inside.
            If e.PageSettings.Landscape Then
                e.Graphics.DrawRectangle(Pens.Blue, top, left, height, width)
            Else
                e.Graphics.DrawRectangle(Pens.Blue, left, top, width, height)
            End If
            e.Graphics.DrawRectangle(Pens.Red, e.MarginBounds)
        End If
    End Sub

    ''' <summary>
    ''' The run fails if fewer pages were printed than predicted. PrintCompleted is raised in either
    ''' case.
    ''' </summary>
    Private Sub PrintDocument_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument.EndPrint
        If currPageCount < maxPageCount Then
            ValidationResult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.Printing, My.Resources.LangResource.LessPagesWerePrintThanPredicted))
        Else
            ValidationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Printing, My.Resources.LangResource.FinishedReportPrinting))
        End If

        RaiseEvent PrintCompleted(Me, New EventArgs())
    End Sub

    ''' <summary>
    ''' Only horizontal alignment is taken from the column's default cell style, and vertical
    ''' centering always comes from the shared format. MiddleCenter and BottomCenter give Center,
    ''' MiddleRight and BottomRight give Far, and every other value, including the top alignments,
    ''' gives Near.
    ''' </summary>
    Private Sub ApplyCellAligment(ByVal dgv As DataGridView, ByVal cell As DataGridViewCell, ByVal fmt As StringFormat, ByVal rc As Rectangle)
        Dim align As DataGridViewContentAlignment = dgv.Columns(cell.ColumnIndex).DefaultCellStyle.Alignment
        Select Case align
            Case DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter
                fmt.Alignment = StringAlignment.Center
            Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight
                fmt.Alignment = StringAlignment.Far
                rc.Offset(-1, 0)
            Case Else
                fmt.Alignment = StringAlignment.Near
                rc.Offset(2, 0)
        End Select
    End Sub

    ''' <summary>
    ''' Simulates the page layout without drawing it. The first row counted on a page adds the title
    ''' and header bands (2 × ColumnHeadersHeight), and an overflowing row is carried over to the
    ''' new page. For example, top 100, bottom 750, headers 23 and rows 22 give 146 + 27 × 22 = 740,
    ''' so 27 rows fit, which matches PrintPage.
    ''' </summary>
    Private Function GetPageCount(ByVal e As PrintPageEventArgs) As Integer
        Dim yTopCell As Integer = e.MarginBounds.Top
        Dim pageCount As Integer = 1
        Dim firstPrintedRow As Boolean = True
        Dim rowHeight As Integer
        For i As Integer = mRow To MyBase.RowCount - 1
            If MyBase.Rows(i).IsNewRow Then Exit For

            If firstPrintedRow Then
                yTopCell += MyBase.ColumnHeadersHeight * 2
                firstPrintedRow = False
            End If

            ' Rows use the same height cap as PrintPage, so the prediction and the real page
            ' breaks stay in step.
            rowHeight = Math.Min(MyBase.Rows(i).Height, maxCellHeight)
            yTopCell += rowHeight
            If yTopCell > e.MarginBounds.Bottom Then
                pageCount += 1
                firstPrintedRow = True
                yTopCell = e.MarginBounds.Top + rowHeight
            End If
        Next
        Return pageCount
    End Function

    ''' <summary>
    ''' Returns the x coordinate, in page units, where the last printed column ends. With
    ''' size-to-fit every visible column counts; for example, left 100, factor 1.5 and columns of
    ''' 300 and 300 give 100 + 450 + 450 = 1000.
    ''' </summary>
    Private Function GetRowRight(ByVal e As PrintPageEventArgs, ByVal row As DataGridViewRow, ByVal clnSizeToFit As Boolean, ByVal clnSizeToFitFactor As Double) As Integer
        Dim rowRight As Integer
        Dim yTopCell As Integer = e.MarginBounds.Top
        Dim xStartCell As Integer = e.MarginBounds.Left
        Dim hRect As Rectangle

        For Each cell As DataGridViewCell In row.Cells
            If cell.Visible Then
                hRect = New Rectangle(xStartCell, yTopCell, cell.Size.Width * clnSizeToFitFactor, MyBase.ColumnHeadersHeight)
                If Not clnSizeToFit And xStartCell + hRect.Width > e.MarginBounds.Right Then
                    rowRight = xStartCell
                    Exit For
                Else
                    xStartCell += hRect.Width
                End If
            End If
        Next
        rowRight = xStartCell

        Return rowRight
    End Function

    ''' <summary>
    ''' Signature of PrintCompleted, which is raised with empty EventArgs at the end of every print
    ''' or preview run.
    ''' </summary>
    Public Delegate Sub PrintCompletedEventHandler(ByVal sender As Object, ByVal e As EventArgs)

End Class
