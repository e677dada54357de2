Imports System.Drawing
Imports System.Drawing.Printing
Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Domain
Imports LanviRio.Domain.PrintEntitySummary
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Entity
Imports LanviRio.Common.Helpers.GlobalizationHelper
Imports LanviRio.Common.Exceptions
Imports LanviRio.UI

''' <summary>
''' Prints one record as a paged label/value table, where the layout fields carry page state from
''' one PrintPage call to the next and BeginPrint resets them so the same instance can be previewed
''' and printed more than once.
''' </summary>
Public Class SummaryPrintDocument
	Inherits PrintDocument

	''' <summary>
	''' The manifest is needed before any printing, because GetEntityToSummaryValueType reads its
	''' entity type and keeps the created value convertor in its DynamicObjectCache.
	''' </summary>
	Public Sub New(manifest As IManifest)
		Me._Manifest = manifest
	End Sub

	''' <summary>
	''' Raised from EndPrint, after the closing message has been added to ValidationResult, so
	''' handlers see the full log of the run.
	''' </summary>
	Public Event PrintCompleted(sender As Object, e As EventArgs)

#Region "Print dialogs"
	Private WithEvents PrintPreviewDialog As New PrintPreviewDialog
	Private WithEvents PrintDialog As New PrintDialog
#End Region

	Public ReadOnly Property Manifest() As IManifest
		Get
			Return _Manifest
		End Get
	End Property

	Public ReadOnly Property ValidationResult() As ValidationResult
		Get
			Return _ValidationResult
		End Get
	End Property

	''' <summary>
	''' currPageCount starts at 1 in BeginPrint and goes up by one at each page break, so after a
	''' finished run it holds the number of the last page printed.
	''' </summary>
	Public ReadOnly Property PageCount As Integer
		Get
			Return currPageCount
		End Get
	End Property

	''' <summary>
	''' PrinterName and PaperSize are copied into the printer and page settings by BeginPrint during
	''' a preview, and by ShowPrintDialog when no dialog is shown.
	''' </summary>
	Public Property PrinterName() As String

	Public Property PaperSize() As PaperSize

	Public Property PrintMargins() As Boolean

	''' <summary>
	''' rowIndex keeps its value between PrintPage calls, so a page that breaks leaves it on the row
	''' that did not fit, and the next page starts with that row.
	''' </summary>
	Private rowIndex As Integer = 0
	Private newpage As Boolean = True
	Private firstPage As Boolean = True
	Private maxPageCount As Integer
	Private currPageCount As Integer = 1

	Private rowsSorted As IEnumerable(Of PrintEntitySummaryRow)

	Private keyColumnWidth As Integer
	Private valueColumnWidth As Integer
	Private dateTimeOfPrintString As String
	Private fmt As StringFormat
	Private maxRowHeight As Integer

	Private entitySummaryValueConvertor As BaseEntityToSummaryValue

	Private Const CONST_SUMMARYVALUE_TYPE_CACHE As String = "PRINTING_SUMMARY_EntityToValueType"

	''' <summary>
	''' Show print dialog
	''' </summary>
	''' <param name="showDialog">When true, show dialog. When false, uses initial printersettings</param>
	''' <remarks>Initial printersettings are stored when showing this dialog and the initial dialog choice is 'ok'</remarks>
    Public Function ShowPrintDialog(showDialog As Boolean) As DialogResult
        ' In the branch without a dialog, retValue stays at its default value, DialogResult.None,
        ' unless TryPrint returns True.
        Dim retValue As DialogResult

        If showDialog Then

            PrintDialog.Document = Me
            PrintDialog.PrinterSettings = PrinterSettings
            PrintDialog.AllowSomePages = False
            PrintDialog.UseEXDialog = False

            retValue = PrintDialog.ShowDialog() 'Show print dialog

            If retValue = DialogResult.OK Then
                PrinterSettings = PrintDialog.PrinterSettings
                ' isPreview is cleared for the real print so that BeginPrint keeps the printer and
                ' paper chosen in the dialog. It is set back to True afterwards so that later
                ' previews apply PrinterName and PaperSize again.
                isPreview = False

                'Print
                If Components.Printing.TryPrint(Me) Then
                    retValue = DialogResult.OK
                End If

                isPreview = True
                ' Once this flag is set, PrintUsingInitialSettings can print again with the
                ' PrinterSettings kept from this run.
                initialPrintDone = True
            End If
        Else
            ' The settings are written directly here because isPreview is False during the print,
            ' so BeginPrint will not apply PrinterName and PaperSize itself.
            PrinterSettings.PrinterName = PrinterName
            DefaultPageSettings.PaperSize = PaperSize
            isPreview = False

            'Print
            If Components.Printing.TryPrint(Me) Then
                retValue = DialogResult.OK
            End If

            isPreview = True
            initialPrintDone = True
        End If

        Return retValue
    End Function

	''' <summary>
	''' Prints again with the printer settings left by an earlier ShowPrintDialog call. It throws if
	''' no such call has completed.
	''' </summary>
	Public Sub PrintUsingInitialSettings()
		If initialPrintDone Then
			isPreview = False
			Components.Printing.TryPrint(Me)
			isPreview = True
		Else
			Throw New Exception("First call ShowPrintDialog to set initial printer settings")
		End If
	End Sub

	Public Sub ShowPrintPreviewDialog()
		PrintPreviewDialog.WindowState = FormWindowState.Maximized
		PrintPreviewDialog.StartPosition = FormStartPosition.CenterScreen
		' The preview dialog renders through BeginPrint and PrintPage while isPreview is True, so
		' the preview uses PrinterName and PaperSize.
		PrintPreviewDialog.Document = Me

		PrintPreviewDialog.ShowDialog()
	End Sub

	Private _Manifest As IManifest
	Private _ValidationResult As ValidationResult
	Private isPreview As Boolean = True
	Private initialPrintDone As Boolean
	Private printableAreaCache As RectangleF

	Private Sub SummaryPrintDocument_BeginPrint(sender As Object, e As PrintEventArgs) Handles Me.BeginPrint

		' A new ValidationResult is made for each run, so the log only holds messages from the
		' current preview or print.
		_ValidationResult = New ValidationResult

		With ValidationResult
			.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Printing, My.Resources.LangResource.StartedSummaryPrinting))

			If Me.PrintMargins Then
				.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Printing, My.Resources.LangResource.MarginsAreShownBlueRectangleIndicatesPhysicalPrintableAreaFromPrinterDriverForThisPaper))
				.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Printing, My.Resources.LangResource.MarginsAreShownRedRectangleIndicatesAreaUsedForPrintingCanBeAdjustedByCustomMargins))
			End If

		End With

		' Resets the paging state, because the same instance is rendered again for every preview
		' and every print.
		rowIndex = 0
		newpage = True
		firstPage = True
		currPageCount = 1

		fmt = New StringFormat(StringFormatFlags.NoWrap)
		fmt.LineAlignment = StringAlignment.Center
		fmt.Trimming = StringTrimming.EllipsisCharacter
		dateTimeOfPrintString = Now.ToString(ShortDateTimePattern)

		entitySummaryValueConvertor = GetEntityToSummaryValueType()

		If isPreview Then
			PrinterSettings.PrinterName = PrinterName
			DefaultPageSettings.PaperSize = PaperSize
		End If

		DefaultPageSettings.Landscape = Summary.Landscape

		If Summary.CustomMargins Then
			' Margins are in hundredths of an inch, so the default of 100 on each side gives
			' one-inch margins.
			DefaultPageSettings.Margins = New Margins(Summary.CustomMarginLeft, Summary.CustomMarginRight, Summary.CustomMarginTop, Summary.CustomMarginBottom)
		Else
			DefaultPageSettings.Margins = New Margins(100, 100, 100, 100)
		End If

		Me.OriginAtMargins = False

		' This is a deferred LINQ query, sorted by Order. Count and the indexed access in
		' PrintPage and GetPageCount run it against Summary.Rows at the time they are called.
		rowsSorted = From r In Summary.Rows Order By r.Order

	End Sub

    Private Sub SummaryPrintDocument_PrintPage(sender As Object, e As PrintPageEventArgs) Handles Me.PrintPage

        Dim p As Pen = Pens.Black 'Use black pen for borders

        ' Caps the height of any one row at the space left below the header. A row taller than a
        ' page is then clipped and never breaks pages forever. Example: a 900 unit margin area, a
        ' header of 16 and a pen width of 1 give 900 - 16 - 4 = 880.
        maxRowHeight = e.MarginBounds.Bottom - e.MarginBounds.Top - ColumnHeadersHeight() - CInt(4 * p.Width)

        Dim top As Integer = e.MarginBounds.Top
        Dim rowHeight As Integer
        Dim maxPageWidth As Integer

        Dim rect As Rectangle
        Dim rectVal As Rectangle
        Dim val As Object

        maxPageWidth = e.MarginBounds.Right - e.MarginBounds.Left

        Dim keyColumnWidthPercentage = Summary.KeyColumnWidthPercentage

        ' Keeps the percentage between 5 and 95 so neither column can vanish. Example: a 650 unit
        ' width at 30 percent gives a key column of 195 and a value column of 455.
        If keyColumnWidthPercentage > 95 Then keyColumnWidthPercentage = 95
        If keyColumnWidthPercentage < 5 Then keyColumnWidthPercentage = 5

        If firstPage Then
            If Summary.KeyColumnWidthAuto Then
                keyColumnWidth = CalculateKeyColumnWidth(e)
            Else
                keyColumnWidth = maxPageWidth * (keyColumnWidthPercentage / 100)
            End If
            valueColumnWidth = maxPageWidth - keyColumnWidth
        End If

        If firstPage Then
            ' The total page count is worked out before any row is drawn, so the header can show
            ' "page x of y" from the first page on.
            maxPageCount = GetPageCount(e)
        End If

        If newpage Then

            'Print column header on top-left corner
            rect = New Rectangle(e.MarginBounds.Left, top, maxPageWidth, ColumnHeadersHeight())

            e.Graphics.FillRectangle(Brushes.LightGray, rect)
            e.Graphics.DrawRectangle(p, rect) 'Border

            'Get value from entity template title field column
            val = entitySummaryValueConvertor.GetEntityValue(Entity, Summary.EntityTitleField)

            Dim entityTemplateTitle As String = String.Empty

            If val IsNot Nothing Then
                entityTemplateTitle = val.ToString
            End If

            Using farFormat As New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center},
                  nearFormat As New StringFormat With {.Alignment = StringAlignment.Near, .LineAlignment = StringAlignment.Center},
                  centerFormat As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center},
                  boldFont As New Drawing.Font(Control.DefaultFont, FontStyle.Bold)
                'Print page x of xx right
                e.Graphics.DrawString(
                                    String.Format(My.Resources.LangResource.Page0Of1, currPageCount, maxPageCount),
                                    Control.DefaultFont,
                                    Brushes.Black,
                                    rect,
                                    farFormat
                                )


                'Print date time of print top left
                e.Graphics.DrawString(
                                    dateTimeOfPrintString,
                                    Control.DefaultFont,
                                    Brushes.Black,
                                    rect,
                                    nearFormat
                                )

                'Print value out of entity template title field
                e.Graphics.DrawString(
                        entityTemplateTitle,
                        boldFont,
                        Brushes.Black,
                        rect,
                        centerFormat
                    )

            End Using

            top = top + ColumnHeadersHeight()
        End If

        ' Drawing continues from the saved rowIndex. top moves down by each row's height until a
        ' row no longer fits above MarginBounds.Bottom.
        Dim count As Integer = rowsSorted.Count - 1

        While rowIndex <= count

            Dim row As PrintEntitySummaryRow = rowsSorted(rowIndex)

            rowHeight = Math.Min(maxRowHeight, row.RowHeight)

            ' The page breaks without moving rowIndex forward. HasMorePages makes the framework
            ' call PrintPage again, and that call draws the header and then this same row.
            If ((top + rowHeight) > e.MarginBounds.Bottom) Then
                currPageCount += 1
                DrawMargins(e)
                newpage = True
                e.HasMorePages = True
                Return
            End If

            'Column 1
            rect = New Rectangle(e.MarginBounds.Left, top, keyColumnWidth, rowHeight)
            rectVal = New Rectangle(e.MarginBounds.Left + keyColumnWidth, top, valueColumnWidth, rowHeight)

            e.Graphics.FillRectangle(Brushes.LightGray, rect)
            e.Graphics.DrawRectangle(p, rect) 'Border
            e.Graphics.DrawRectangle(p, rectVal) 'Border


            e.Graphics.DrawString(row.ToDisplayString, Control.DefaultFont, Brushes.Black, rect, fmt)

            'Column 2
			val = entitySummaryValueConvertor.GetEntityValue(Entity, row.Field)

			If val IsNot Nothing Then

				Dim type As Type = val.GetType

				' The match is on the exact runtime type. A value that is not a String, Color or
				' Bitmap, such as a number, ends the print with an exception.
				Select Case type

                    Case GetType(String)

                        e.Graphics.DrawString(val.ToString, Control.DefaultFont, Brushes.Black, rectVal, fmt)

                    Case GetType(Color)

                        Using cellBrush As New SolidBrush(val)
                            e.Graphics.FillRectangle(cellBrush, rectVal)
                        End Using
                        e.Graphics.DrawRectangle(p, rectVal) 'Border

                    Case GetType(Bitmap)
						'Resize image if necessary
                        Dim img As Image = DirectCast(val, Image)

                        If img IsNot Nothing Then

                            ' Scales the image to fit inside the cell borders and keep its aspect
                            ' ratio. Example: a 400x100 cell with a pen width of 1 and an 800x100
                            ' image gives ratioW = 398/800 = 0.4975 and ratioH = 98/100 = 0.98.
                            ' The smaller ratio, 0.4975, gives a 398x49.75 image centred in the
                            ' cell.
                            Dim ratioW As Single = (rectVal.Width - (p.Width * 2)) / img.Width
                            Dim ratioH As Single = (rectVal.Height - (p.Width * 2)) / img.Height
                            Dim ratio As Single = Math.Min(ratioW, ratioH)

                            ' When upscaling is off, a small image keeps its own size and is only
                            ' centred.
                            If summary.AllowImageUpscaling = False And ratio > 1 Then
                                ratio = 1
                            End If

                            Dim x As Single = (e.MarginBounds.Left + keyColumnWidth + CInt(p.Width)) + ((rectVal.Width - (p.Width * 2)) / 2 - ((img.Width * ratio) / 2))
                            Dim y As Single = (top + CInt(p.Width)) + ((rectVal.Height - (p.Width * 2)) / 2 - ((img.Height * ratio) / 2))

                            Dim rectImg As New Rectangle(x, y, (img.Width * ratio), (img.Height * ratio))

                            e.Graphics.DrawImage(img, rectImg)

                        End If

                    Case Else
                        Throw New SelectCaseNotImplementedException(String.Format("Type '{0}' is not implemented", type.Name))
                End Select


			End If

			top += rowHeight
			rowIndex += 1

		End While

		DrawMargins(e)

	End Sub

	Private Sub SummaryPrintDocument_EndPrint(sender As Object, e As PrintEventArgs) Handles Me.EndPrint
		ValidationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.Printing, My.Resources.LangResource.FinishedSummaryPrinting))
		RaiseEvent PrintCompleted(Me, New EventArgs)
	End Sub

	''' <summary>
	''' The blue outline is the printable area the driver reports for the page. It is read once and
	''' kept in printableAreaCache. In landscape the coordinates and sizes are passed in swapped
	''' order. The red outline is the MarginBounds the rows are laid out in.
	''' </summary>
	Private Sub DrawMargins(e As PrintPageEventArgs)

		If Me.PrintMargins Then

			If printableAreaCache = Nothing Then printableAreaCache = Me.DefaultPageSettings.PrintableArea

			Dim y As Integer = Math.Floor(printableAreaCache.Top)
			Dim x As Integer = Math.Floor(printableAreaCache.Left)
			Dim w As Integer = Math.Floor(printableAreaCache.Width) - 1
			Dim h As Integer = Math.Floor(printableAreaCache.Height) - 1

			If e.PageSettings.Landscape = True Then
				e.Graphics.DrawRectangle(Pens.Blue, y, x, h, w)
			Else
				e.Graphics.DrawRectangle(Pens.Blue, x, y, w, h)
			End If

			e.Graphics.DrawRectangle(Pens.Red, e.MarginBounds)
		End If

	End Sub

	Private Function ColumnHeadersHeight() As Integer
		' The result is converted to Integer. Example: a font height of 13 gives 15.6, which
		' becomes a header height of 16.
		Return Control.DefaultFont.Height * 1.2
	End Function

	''' <summary>
	''' Runs the same layout as PrintPage without drawing, to count pages. Example: margins from 100
	''' to 1000, a header of 16 and three rows of 300. After the third row top reaches 1016, which
	''' is past the bottom, so the count becomes 2 and top restarts at 400. The result is 2, which
	''' matches the break PrintPage makes before the third row.
	''' </summary>
	Private Function GetPageCount(e As PrintPageEventArgs) As Integer

		Dim top As Integer = e.MarginBounds.Top
		Dim pageCount As Integer = 1
		Dim newPageTmp As Boolean = True
		Dim rowHeight As Integer

		For i As Integer = 0 To rowsSorted.Count - 1

			Dim row As PrintEntitySummaryRow = rowsSorted(i)

			If newPageTmp Then
				top += ColumnHeadersHeight()
				newPageTmp = False
			End If

			' Uses the same cap as PrintPage. For that reason PrintPage sets maxRowHeight before
			' this function is called.
			rowHeight = Math.Min(row.RowHeight, maxRowHeight)

			top += rowHeight

			If top > e.MarginBounds.Bottom Then

				pageCount += 1
				newPageTmp = True

				top = e.MarginBounds.Top + (rowHeight)

			End If

		Next

		Return pageCount

    End Function

    'Determine keyColumnWidth
    Private Function CalculateKeyColumnWidth(e As PrintPageEventArgs) As Integer

        Dim maxWidth As Single
        Dim strWidth As Single
        Dim maxPageWidth As Integer

        For Each row As PrintEntitySummaryRow In Summary.Rows

            strWidth = e.Graphics.MeasureString(row.ToDisplayString, Control.DefaultFont).Width

            If strWidth > maxWidth Then
                maxWidth = strWidth
            End If
        Next

        maxWidth += 10

        maxPageWidth = e.MarginBounds.Right - e.MarginBounds.Left

        Return Math.Min(maxWidth, maxPageWidth)

    End Function

	''' <summary>
	''' Makes one convertor per manifest and keeps it in the manifest's DynamicObjectCache under a
	''' fixed key. Every document that shares the manifest reuses that instance. The type comes from
	''' EntityToSummaryValueLoader and is created with the manifest as its constructor argument.
	''' </summary>
	Public Function GetEntityToSummaryValueType() As BaseEntityToSummaryValue

		If Manifest.DynamicObjectCache.ContainsKey(CONST_SUMMARYVALUE_TYPE_CACHE) Then
			Return Manifest.DynamicObjectCache.Item(CONST_SUMMARYVALUE_TYPE_CACHE)
		Else
			Dim loader As New EntityToSummaryValueLoader(Manifest, Manifest.EntityType)
			Dim type As Type = loader.GetEntityToSummaryValueType()
			Dim instance As BaseEntityToSummaryValue = Activator.CreateInstance(type, Manifest)
			Manifest.DynamicObjectCache.Add(CONST_SUMMARYVALUE_TYPE_CACHE, instance)
			Return instance
		End If

	End Function

	''' <summary>
	''' Summary and Entity must be set before printing starts. BeginPrint reads Summary for the
	''' layout, and PrintPage reads the values from Entity.
	''' </summary>
	Public Summary As PrintEntitySummary

	Public Entity As DynamicEntityBase

End Class
