' Stand-in for Microsoft.Office.Interop.Excel (Microsoft Office is not available here): only the
' types and members the export plug-ins call. An Application holds ClosedXML workbooks; ranges
' address cells, rows or columns of a worksheet; SaveAs writes a real .xlsx file.
Imports System.Globalization
Imports ClosedXML.Excel

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlWBATemplate
        xlWBATChart = -4109
        xlWBATExcel4IntlMacroSheet = 4
        xlWBATExcel4MacroSheet = 3
        xlWBATWorksheet = -4167
    End Enum

    Public Enum XlFileFormat
        xlOpenXMLWorkbook = 51
    End Enum

    Public Enum XlSaveAsAccessMode
        xlExclusive = 3
        xlNoChange = 1
        xlShared = 2
    End Enum

    Public Enum XlAutoFilterOperator
        xlAnd = 1
        xlOr = 2
    End Enum

    ''' <summary>
    ''' The program: its open workbooks and the window of the active sheet. Made visible, it saves
    ''' each open workbook to a file and tells the user where, as no spreadsheet program is shown.
    ''' </summary>
    <Global.System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application

        Private ReadOnly _Workbooks As Workbooks

        Public Sub New()
            _Workbooks = New Workbooks(Me)
            _ActiveWindow = New Window(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return _Workbooks
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window

        Friend ReadOnly Property ActiveSheet As Worksheet
            Get
                Return _Workbooks.Items.LastOrDefault()?.Worksheets(1)
            End Get
        End Property

        Private _Visible As Boolean
        Public Property Visible As Boolean
            Get
                Return _Visible
            End Get
            Set(value As Boolean)
                _Visible = value
                If value Then
                    For Each book In _Workbooks.Items
                        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "Excel")
                        IO.Directory.CreateDirectory(dir)
                        Dim path As String = IO.Path.Combine(dir, String.Format("Book {0:yyyy-MM-dd HH-mm-ss}.xlsx", Date.Now))
                        Dim n As Integer = 1
                        While IO.File.Exists(path)
                            n += 1
                            path = IO.Path.Combine(dir, String.Format("Book {0:yyyy-MM-dd HH-mm-ss} ({1}).xlsx", Date.Now, n))
                        End While
                        book.XLWorkbook.SaveAs(path)
                        Dim message As String = String.Format("No spreadsheet program is available to show the workbook; it was saved as{0}{1}", Environment.NewLine, path)
                        Dim show As Action = Sub() System.Windows.Forms.MessageBox.Show(message, "Excel", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                        ' Exports run on a worker thread: the message is shown on the thread of the
                        ' program's windows.
                        Dim owner As System.Windows.Forms.Form = System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form)().FirstOrDefault()
                        If owner IsNot Nothing AndAlso owner.InvokeRequired Then owner.Invoke(show) Else show()
                    Next
                End If
            End Set
        End Property

        Public Sub Quit()
            For Each book In _Workbooks.Items.ToList()
                book.Close(False)
            Next
        End Sub
    End Class

    Public Class Window
        Private ReadOnly app As Application

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        Public Property SplitRow As Integer

        ''' <summary>
        ''' Freezing keeps the rows above SplitRow of the active sheet in place.
        ''' </summary>
        Public Property FreezePanes As Boolean
            Get
                Return app.ActiveSheet IsNot Nothing AndAlso app.ActiveSheet.XLWorksheet.SheetView.SplitRow > 0
            End Get
            Set(value As Boolean)
                If app.ActiveSheet Is Nothing Then Return
                If value Then
                    app.ActiveSheet.XLWorksheet.SheetView.FreezeRows(SplitRow)
                Else
                    app.ActiveSheet.XLWorksheet.SheetView.FreezeRows(0)
                End If
            End Set
        End Property
    End Class

    Public Class Workbooks
        Private ReadOnly app As Application
        Friend ReadOnly Items As New List(Of Workbook)

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        ''' <summary>
        ''' A new workbook with one worksheet.
        ''' </summary>
        Public Function Add(Optional template As Object = Nothing) As Workbook
            ' The template argument is ignored and every workbook gets one worksheet named Sheet1;
            ' in Excel, xlWBATChart and the macro-sheet templates make a workbook holding a chart
            ' or macro sheet instead.
            Dim book As New Workbook(app, Me)
            Items.Add(book)
            Return book
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly app As Application
        Private ReadOnly books As Workbooks
        Friend ReadOnly XLWorkbook As New XLWorkbook()
        Private ReadOnly _Worksheets As Sheets

        Friend Sub New(app As Application, books As Workbooks)
            Me.app = app
            Me.books = books
            _Worksheets = New Sheets(app)
            _Worksheets.Items.Add(New Worksheet(app, XLWorkbook.Worksheets.Add("Sheet1")))
        End Sub

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return _Worksheets
            End Get
        End Property

        ''' <summary>
        ''' Writes the workbook as an Open XML file; a name without extension gets ".xlsx".
        ''' </summary>
        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                          Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing,
                          Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange, Optional ConflictResolution As Object = Nothing,
                          Optional AddToMru As Object = Nothing, Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing,
                          Optional Local As Object = Nothing)
            ' Every argument but Filename is ignored, so no password, access mode or other file
            ' format is applied as Excel would; the file is always written by ClosedXML as .xlsx.
            Dim path As String = CStr(Filename)
            If String.IsNullOrEmpty(IO.Path.GetExtension(path)) Then path &= ".xlsx"
            XLWorkbook.SaveAs(path)
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
            ' SaveChanges is ignored and the workbook is never saved here, whereas Excel saves it
            ' first when SaveChanges is True.
            If books.Items.Remove(Me) Then XLWorkbook.Dispose()
        End Sub
    End Class

    Public Class Sheets
        Private ReadOnly app As Application
        Friend ReadOnly Items As New List(Of Worksheet)

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        ''' <summary>
        ''' The sheet at a 1-based index.
        ''' </summary>
        Default Public ReadOnly Property Item(index As Object) As Object
            Get
                ' Only a number is accepted; Excel also takes a sheet name here, which in this
                ' stub fails in CInt.
                Return Items(CInt(index) - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly app As Application
        Friend ReadOnly XLWorksheet As IXLWorksheet

        Friend Sub New(app As Application, sheet As IXLWorksheet)
            Me.app = app
            XLWorksheet = sheet
            _Shapes = New Shapes(Me)
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return app
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, Range.RangeKind.Cells, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, Range.RangeKind.Rows, 1, 1, XLHelper.MaxRowNumber, XLHelper.MaxColumnNumber)
            End Get
        End Property

        Public ReadOnly Property Shapes As Shapes
    End Class

    Public Class Shapes
        Private ReadOnly sheet As Worksheet

        Friend Sub New(sheet As Worksheet)
            Me.sheet = sheet
        End Sub

        ''' <summary>
        ''' Places a copy of the picture file (saved with the workbook) at the given position and
        ''' size in points, anchored to the cell under its top left corner (found with the widths
        ''' and heights that Range.Left and Range.Top add up).
        ''' </summary>
        Public Function AddPicture(Filename As String, LinkToFile As Microsoft.Office.Core.MsoTriState, SaveWithDocument As Microsoft.Office.Core.MsoTriState,
                                   Left As Single, Top As Single, Width As Single, Height As Single) As Object
            Dim ws As IXLWorksheet = sheet.XLWorksheet
            Dim column As Integer = 1
            Dim x As Double = Left
            While x >= Range.ColumnWidthToPoints(ws.Column(column).Width) - 0.01
                x -= Range.ColumnWidthToPoints(ws.Column(column).Width)
                column += 1
            End While
            Dim row As Integer = 1
            Dim y As Double = Top
            While y >= ws.Row(row).Height - 0.01
                y -= ws.Row(row).Height
                row += 1
            End While
            ' LinkToFile and SaveWithDocument are ignored and the picture is always embedded,
            ' whereas Excel links to the file when those ask for it.
            Dim picture = ws.AddPicture(Filename)
            picture.MoveTo(ws.Cell(row, column), Range.PointsToPixels(Math.Max(0, x)), Range.PointsToPixels(Math.Max(0, y)))
            ' A Width or Height of -1 shrinks the picture to 1 pixel here, whereas Excel treats -1
            ' as keeping the picture's own size.
            picture.WithSize(Math.Max(1, Range.PointsToPixels(Width)), Math.Max(1, Range.PointsToPixels(Height)))
            Return picture
        End Function
    End Class

    Public Class Interior
        Private ReadOnly range As Range

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        ''' <summary>
        ''' The fill colour, given as an OLE colour number (or a Color).
        ''' </summary>
        Public Property Color As Object
            Get
                Return System.Drawing.ColorTranslator.ToOle(range.Style.Fill.BackgroundColor.Color)
            End Get
            Set(value As Object)
                Dim c As System.Drawing.Color = If(TypeOf value Is System.Drawing.Color, CType(value, System.Drawing.Color), System.Drawing.ColorTranslator.FromOle(CInt(value)))
                range.Style.Fill.BackgroundColor = XLColor.FromColor(c)
            End Set
        End Property
    End Class

    Public Class Font
        Private ReadOnly range As Range

        Friend Sub New(range As Range)
            Me.range = range
        End Sub

        Public Property Bold As Object
            Get
                Return range.Style.Font.Bold
            End Get
            Set(value As Object)
                range.Style.Font.Bold = CBool(value)
            End Set
        End Property
    End Class

    ''' <summary>
    ''' A block of cells of one worksheet; made from Cells, Rows or Columns it stands for the whole
    ''' sheet, for whole rows or for whole columns, and its default Item picks a cell, a row or a
    ''' column inside it (1-based, relative to its first cell).
    ''' </summary>
    Public Class Range

        Friend Enum RangeKind
            Cells
            Rows
            Columns
        End Enum

        Private ReadOnly sheet As Worksheet
        Private ReadOnly kind As RangeKind
        Private ReadOnly firstRow As Integer
        Private ReadOnly firstColumn As Integer
        Private ReadOnly lastRow As Integer
        Private ReadOnly lastColumn As Integer

        Friend Sub New(sheet As Worksheet, kind As RangeKind, firstRow As Integer, firstColumn As Integer, lastRow As Integer, lastColumn As Integer)
            Me.sheet = sheet
            Me.kind = kind
            Me.firstRow = firstRow
            Me.firstColumn = firstColumn
            Me.lastRow = lastRow
            Me.lastColumn = lastColumn
        End Sub

        Friend ReadOnly Property XLRange As IXLRange
            Get
                Return sheet.XLWorksheet.Range(firstRow, firstColumn, lastRow, lastColumn)
            End Get
        End Property

        ''' <summary>
        ''' The style of whole rows or columns is kept on them, not on each of their cells.
        ''' </summary>
        Friend ReadOnly Property Style As IXLStyle
            Get
                If firstColumn = 1 AndAlso lastColumn = XLHelper.MaxColumnNumber Then Return sheet.XLWorksheet.Rows(firstRow, lastRow).Style
                If firstRow = 1 AndAlso lastRow = XLHelper.MaxRowNumber Then Return sheet.XLWorksheet.Columns(firstColumn, lastColumn).Style
                Return XLRange.Style
            End Get
        End Property

        Private ReadOnly Property IsWholeSheet As Boolean
            Get
                Return firstRow = 1 AndAlso lastRow = XLHelper.MaxRowNumber AndAlso firstColumn = 1 AndAlso lastColumn = XLHelper.MaxColumnNumber
            End Get
        End Property

        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return sheet
            End Get
        End Property

        ''' <summary>
        ''' Getting gives the cell (or, for rows and columns, the row or column) at the index;
        ''' setting gives that cell a value as typing it would.
        ''' </summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Return GetItem(RowIndex, ColumnIndex)
            End Get
            Set(value As Object)
                GetItem(RowIndex, ColumnIndex).Value = value
            End Set
        End Property

        Private Function GetItem(RowIndex As Object, ColumnIndex As Object) As Range
            Dim hasColumn As Boolean = ColumnIndex IsNot Nothing AndAlso Not TypeOf ColumnIndex Is Global.System.Reflection.Missing
            Select Case kind
                Case RangeKind.Rows
                    Dim r As Integer = firstRow + CInt(RowIndex) - 1
                    Return New Range(sheet, RangeKind.Rows, r, firstColumn, r, lastColumn)
                Case RangeKind.Columns
                    Dim c As Integer = firstColumn + CInt(RowIndex) - 1
                    Return New Range(sheet, RangeKind.Columns, firstRow, c, lastRow, c)
                Case Else
                    Dim r As Integer = firstRow + CInt(RowIndex) - 1
                    Dim c As Integer = If(hasColumn, firstColumn + CInt(ColumnIndex) - 1, firstColumn)
                    Return New Range(sheet, RangeKind.Cells, r, c, r, c)
            End Select
        End Function

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(sheet, RangeKind.Rows, firstRow, firstColumn, lastRow, lastColumn)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(sheet, RangeKind.Columns, firstRow, firstColumn, lastRow, lastColumn)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(sheet, RangeKind.Columns, 1, firstColumn, XLHelper.MaxRowNumber, lastColumn)
            End Get
        End Property

        ''' <summary>
        ''' Text that reads as a number becomes a number, and text after a leading apostrophe stays
        ''' text, as when typed into Excel; Nothing empties the cell.
        ''' </summary>
        Public Property Value As Object
            Get
                ' The value always comes back as text from the first cell, whereas Excel returns
                ' numbers as Double and dates as Date.
                Return sheet.XLWorksheet.Cell(firstRow, firstColumn).Value.ToString()
            End Get
            Set(value As Object)
                Dim cell As IXLCell = sheet.XLWorksheet.Cell(firstRow, firstColumn)
                Dim d As Double
                If value Is Nothing Then
                    cell.Clear(XLClearOptions.Contents)
                ElseIf TypeOf value Is String Then
                    Dim s As String = CStr(value)
                    If s.StartsWith("'") Then
                        cell.SetValue(s.Substring(1))
                        cell.Style.IncludeQuotePrefix = True
                    ElseIf Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then
                        cell.SetValue(d)
                    Else
                        cell.SetValue(s)
                    End If
                Else
                    cell.SetValue(Convert.ToDouble(value, CultureInfo.InvariantCulture))
                End If
            End Set
        End Property

        Public Property NumberFormat As Object
            Get
                Return Style.NumberFormat.Format
            End Get
            Set(value As Object)
                Style.NumberFormat.Format = CStr(value)
            End Set
        End Property

        Public Property Orientation As Object
            Get
                Return Style.Alignment.TextRotation
            End Get
            Set(value As Object)
                Style.Alignment.TextRotation = CInt(value)
            End Set
        End Property

        ''' <summary>
        ''' On the whole sheet: the default height of every row.
        ''' </summary>
        Public Property RowHeight As Object
            Get
                Return sheet.XLWorksheet.Row(firstRow).Height
            End Get
            Set(value As Object)
                If IsWholeSheet Then
                    sheet.XLWorksheet.RowHeight = CDbl(value)
                Else
                    For r As Integer = firstRow To lastRow
                        sheet.XLWorksheet.Row(r).Height = CDbl(value)
                    Next
                End If
            End Set
        End Property

        Public Property ColumnWidth As Object
            Get
                Return sheet.XLWorksheet.Column(firstColumn).Width
            End Get
            Set(value As Object)
                For c As Integer = firstColumn To lastColumn
                    sheet.XLWorksheet.Column(c).Width = CDbl(value)
                Next
            End Set
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public Function AutoFit() As Object
            If kind = RangeKind.Columns Then
                For c As Integer = firstColumn To lastColumn
                    sheet.XLWorksheet.Column(c).AdjustToContents()
                Next
            Else
                Dim lastUsed = sheet.XLWorksheet.LastRowUsed()
                If lastUsed Is Nothing Then Return True
                For r As Integer = firstRow To Math.Min(lastRow, lastUsed.RowNumber())
                    sheet.XLWorksheet.Row(r).AdjustToContents()
                Next
            End If
            Return True
        End Function

        ''' <summary>
        ''' Filter drop-downs over the used cells of the range, with no criteria.
        ''' </summary>
        Public Function AutoFilter(Optional Field As Object = Nothing, Optional Criteria1 As Object = Nothing, Optional [Operator] As XlAutoFilterOperator = XlAutoFilterOperator.xlAnd,
                                   Optional Criteria2 As Object = Nothing, Optional VisibleDropDown As Object = Nothing) As Object
            ' Field, the criteria, the operator and VisibleDropDown are ignored, so nothing is
            ' filtered; in Excel these apply a filter, and a call without arguments switches an
            ' existing AutoFilter off.
            Dim lastUsed = sheet.XLWorksheet.LastColumnUsed()
            If lastUsed Is Nothing Then Return False
            sheet.XLWorksheet.Range(firstRow, firstColumn, firstRow, Math.Min(lastColumn, lastUsed.ColumnNumber())).SetAutoFilter()
            Return True
        End Function

        ''' <summary>
        ''' Position and size in points, from the column widths and row heights before the range.
        ''' </summary>
        Public ReadOnly Property Left As Object
            Get
                Dim points As Double = 0
                For c As Integer = 1 To firstColumn - 1
                    points += ColumnWidthToPoints(sheet.XLWorksheet.Column(c).Width)
                Next
                Return points
            End Get
        End Property

        Public ReadOnly Property Top As Object
            Get
                Dim points As Double = 0
                For r As Integer = 1 To firstRow - 1
                    points += sheet.XLWorksheet.Row(r).Height
                Next
                Return points
            End Get
        End Property

        Public ReadOnly Property Width As Object
            Get
                Dim points As Double = 0
                For c As Integer = firstColumn To lastColumn
                    points += ColumnWidthToPoints(sheet.XLWorksheet.Column(c).Width)
                Next
                Return points
            End Get
        End Property

        Public ReadOnly Property Height As Object
            Get
                Dim points As Double = 0
                For r As Integer = firstRow To lastRow
                    points += sheet.XLWorksheet.Row(r).Height
                Next
                Return points
            End Get
        End Property

        ''' <summary>
        ''' A column width counts characters of the default font, about 7 pixels each plus 5 of
        ''' padding.
        ''' </summary>
        Friend Shared Function ColumnWidthToPoints(width As Double) As Double
            Return (width * 7 + 5) * 72 / 96
        End Function

        Friend Shared Function PointsToPixels(points As Double) As Integer
            Return CInt(points * 96 / 72)
        End Function
    End Class

End Namespace

Namespace Microsoft.Office.Core
    Public Enum MsoTriState
        msoCTrue = 1
        msoFalse = 0
        msoMixed = -2
        msoTriStateToggle = -3
        msoTrue = -1
    End Enum
End Namespace
