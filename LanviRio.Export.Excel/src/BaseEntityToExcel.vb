Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Export.Excel.My.Resources
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportExcel
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.FieldDefinition
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Builds an Excel workbook from a list of entities through Office automation, leaving cell
''' content to subclasses through InsertHeader and InsertRow, which write cells with the typed
''' SetCell helpers. Export runs the whole flow: it starts Excel with one workbook and its first
''' sheet, writes an optional styled and frozen header, sets fixed column widths, writes one
''' sorted row per entity while raising ProgressChanged, autofits the remaining columns, and
''' then either saves the file or shows Excel to the user. The COM objects sit in protected
''' fields shared by Export, the helpers and Dispose. Dispose closes and quits Excel unless it
''' was shown to the user.
''' </summary>
Public MustInherit Class BaseEntityToExcel
    Implements IDisposable

    ''' <summary>
    ''' Raised once per written row, with the share of rows written so far as a rounded
    ''' percentage, so the last row always reports 100.
    ''' </summary>
    Event ProgressChanged(sender As Object, e As ProgressChangedEventArgs)

    Protected oExcel As Microsoft.Office.Interop.Excel.Application
    Protected oExcelBooks As Workbooks
    Protected oExcelBook As Workbook
    Protected oExcelWorksheet As Worksheet
    Protected oExcelRange As Range
    Protected oExcelColumn As Range
    ''' <summary>
    ''' Passed for optional COM parameters so that Excel uses its own defaults for them.
    ''' </summary>
    Protected oMissing As Object = System.Reflection.Missing.Value
    Protected oTrue As Object = True
    Protected oFalse As Object = False

    ''' <summary>
    ''' True from the moment Export starts Excel until it is shown to the user, which tells
    ''' Dispose to close and quit Excel; once shown, the Excel instance keeps running.
    ''' </summary>
    Private DisposeExcel As Boolean

    Sub New(manifest As IManifest,
            entities As IEnumerable(Of DynamicEntityBase),
            table As ExportExcelEntityTable,
            directSavePath As String)

        Me.Manifest = manifest
        Me.Entities = entities
        Me.Table = table
        Me.DirectSavePath = directSavePath

    End Sub

    ReadOnly Property Manifest As IManifest
    ReadOnly Property Entities As IEnumerable(Of DynamicEntityBase)
    ReadOnly Property Table As ExportExcelEntityTable
    ReadOnly Property DirectSavePath As String

    ''' <summary>
    ''' Set only when Export finds entities, so it stays Nothing when the list is Nothing or
    ''' empty, and callers must check for that first.
    ''' </summary>
    ReadOnly Property ValidationResult As ValidationResult

    Public Sub Export()

        ' With no entities Excel is never started and no validation result is created.
        If Me.Entities IsNot Nothing AndAlso Me.Entities.Any Then

            Dim vals As ValidationResult = New ValidationResult()
            Me._ValidationResult = vals

            ' A table without columns records a failed rule and stops before Excel starts, so
            ' Dispose has no COM objects to release.
            If Not Me.Table.Columns.Any Then
                vals.Rules.Add(New ValidationRuleFailed(LangResource.Excel, LangResource.TableMustContainAtLeastOneColumn))
                Exit Sub
            End If

            Me.oExcel = New Microsoft.Office.Interop.Excel.Application()
            Me.DisposeExcel = True
            Me.oExcelBooks = Me.oExcel.Workbooks
            Me.oExcelBook = Me.oExcelBooks.Add(XlWBATemplate.xlWBATWorksheet)
            Me.oExcelWorksheet = Me.oExcelBook.Worksheets(1)

            Dim rowNum As Integer = 1
            Dim cells = Me.oExcelWorksheet.Cells

            ' The row height is applied to every row of the sheet, but only when it is above
            ' the table's minimum; otherwise Excel's default height is kept.
            If Me.Table.RowHeight > Me.Table.MinRowHeight Then
                cells.RowHeight = Me.Table.RowHeight
            End If

            ' The header fills row 1, and the panes are frozen below it so it stays visible.
            ' rowNum then becomes 2, so data starts under the header, and the filter goes on
            ' row 1.
            If Me.Table.AddHeader Then
                InsertHeader(Me.oExcelWorksheet.Cells, rowNum)
                ApplyHeaderStyle(Me.oExcelWorksheet, rowNum)
                SplitRow(Me.oExcelWorksheet, rowNum)
                rowNum += 1

                If Me.Table.AddFilters Then
                    ApplyRowFilter(Me.oExcelWorksheet, 1)
                End If

            End If

            ' This lazy query is evaluated by both width loops, so the n-th column in Order
            ' sequence is always sheet column n.
            Dim orderedColumns = Me.Table.Columns.OrderBy(Function(x) x.Order)

            Dim columnIndex As Integer = 1

            For Each col In orderedColumns
                oExcelColumn = Me.oExcelWorksheet.Cells(1, columnIndex)
                If Not col.AutoWidth Then
                    ' Fixed widths are set before any data is written, clamped to the range
                    ' Excel accepts, e.g. 300 becomes 255 and -5 becomes 0.
                    oExcelColumn.Columns.ColumnWidth = Math.Min(Math.Max(col.Width, 0), 255)
                End If
                columnIndex += 1
            Next

            Dim sortedEntities = DynamicEntitySorter.SortOrDefault(
                Me.Manifest.EntityType,
                Me.Entities,
                Me.Table.SortField,
                Me.Table.SortOrder)

            ' Rows are written in the sorter's order, one sheet row per entity.
            For i = 0 To sortedEntities.Count - 1
                InsertRow(cells, rowNum, sortedEntities(i))

                ' Example: with 3 entities, the second row (i = 1) gives 2 / 3 * 100 = 66.67,
                ' which CInt rounds to 67.
                Dim perc As Integer = CInt((i + 1) / sortedEntities.Count * 100)
                RaiseEvent ProgressChanged(Me, New ProgressChangedEventArgs(perc, Nothing))

                rowNum += 1
            Next

            columnIndex = 1

            ' Auto-width columns are fitted only after the data is written, then padded by
            ' 0.5, e.g. a fitted 12.3 becomes 12.8, still capped at 255.
            For Each col In orderedColumns
                oExcelColumn = Me.oExcelWorksheet.Cells(1, columnIndex)
                If col.AutoWidth Then
                    oExcelColumn.EntireColumn.AutoFit()
                    oExcelColumn.Columns.ColumnWidth = Math.Min(Math.Max(CDbl(oExcelColumn.Columns.ColumnWidth) + 0.5, 0), 255)
                End If
                columnIndex += 1
            Next

            ' With a save path, the workbook is saved and marked for full disposal; without
            ' one, Excel is shown and handed over to the user.
            If Me.DirectSavePath IsNot Nothing Then
                Me.DisposeExcel = True
                If vals.Valid Then
                    Try
                        ' Joining the directory and the base name drops any extension from the
                        ' given path; the format argument selects the Open XML workbook
                        ' format.
                        Dim filename As String = IO.Path.Combine(
                            IO.Path.GetDirectoryName(Me.DirectSavePath),
                            IO.Path.GetFileNameWithoutExtension(Me.DirectSavePath)
                        )
                        Me.oExcelBook.SaveAs(filename, XlFileFormat.xlOpenXMLWorkbook, Me.oMissing, Me.oMissing,
                          Me.oMissing, Me.oMissing, XlSaveAsAccessMode.xlNoChange,
                          Me.oMissing, Me.oMissing, Me.oMissing, Me.oMissing, Me.oMissing)
                    Catch ex As Exception
                        ' A save failure is recorded as a failed rule that carries the
                        ' exception instead of being thrown, so the success rule below is
                        ' added only after a successful save.
                        vals.Rules.Add(New ValidationRuleFailed(LangResource.Excel, LangResource.ErrorWhenTryingToSaveExcelFileToDisk, ex))
                    End Try
                    If vals.Valid Then
                        vals.Rules.Add(New ValidationRuleSucces(LangResource.Excel, LangResource.SuccesfullySavedExcelFile))
                    End If
                End If

            Else
                Me.DisposeExcel = False
                Me.oExcel.Visible = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Freezes the panes of the application's active window at the given row, so the rows above
    ''' it stay in place while scrolling.
    ''' </summary>
    Private Sub SplitRow(ws As Worksheet, rowNum As Integer)
        ws.Application.ActiveWindow.SplitRow = rowNum
        ws.Application.ActiveWindow.FreezePanes = True
    End Sub

    Private Sub ApplyRowFilter(ws As Worksheet, rowNum As Integer)
        oExcelRange = CType(ws.Rows(rowNum, System.Reflection.Missing.Value), Range)
        ' Turns on AutoFilter for the row, with no criteria, so filter drop-downs appear and
        ' no rows are hidden.
        Me.oExcelRange.AutoFilter(1, Type.Missing, XlAutoFilterOperator.xlAnd, Type.Missing, True)
    End Sub

    ''' <summary>
    ''' Gives the header row the table's background colour, bold text rotated 45 degrees, and a
    ''' row height fitted to the rotated text.
    ''' </summary>
    Private Sub ApplyHeaderStyle(ws As Worksheet, rowNum As Integer)
        oExcelRange = CType(ws.Rows(rowNum, System.Reflection.Missing.Value), Range)
        Me.oExcelRange.Interior.Color = Me.Table.HeaderBackGroundColor
        Me.oExcelRange.Font.Bold = True
        Me.oExcelRange.Orientation = 45
        Me.oExcelRange.Rows.AutoFit()
    End Sub

    Public MustOverride Sub InsertHeader(cells As Range, rowNum As Integer)
    Public MustOverride Sub InsertRow(cells As Range, rowNum As Integer, ent As DynamicEntityBase)

    Private disposedValue As Boolean

    ''' <summary>
    ''' Text that starts with "=", "+", "-" or "@" gets a leading apostrophe, so Excel stores it
    ''' as literal text instead of evaluating it as a formula, e.g. "=1+1" becomes "'=1+1" and
    ''' "-x" becomes "'-x". Integers and doubles do not pass through here, so a negative number
    ''' stays a number. For Nothing, the null-conditional test yields Nothing, which If treats
    ''' as false, so Nothing is returned unchanged.
    ''' </summary>
    Protected Function EscapeDataOrDefault(str As String) As String
        If str?.IndexOfAny({"="c, "+"c, "-"c, "@"c}) = 0 Then
            Return "'" & str
        Else
            Return str
        End If
    End Function

    Public Sub SetCellString(cells As Range, rowNum As Integer, cellNum As Integer, value As String)
        cells.Item(rowNum, cellNum) = EscapeDataOrDefault(value)
    End Sub

    Public Sub SetCellInteger(cells As Range, rowNum As Integer, cellNum As Integer, value As Integer)
        cells.Item(rowNum, cellNum) = value.ToString()
    End Sub

    Public Sub SetCellDouble(cells As Range, rowNum As Integer, cellNum As Integer, value As Double)
        ' The en-US number format keeps a point as the decimal separator whatever the current
        ' culture is, e.g. 1234.5 is written as "1234.5".
        cells.Item(rowNum, cellNum) = value.ToString(New CultureInfo("en-US").NumberFormat)
    End Sub

    Public Sub SetCellDate(cells As Range, rowNum As Integer, cellNum As Integer, value As Date)
        ' A default Date leaves the cell empty; any other value is stored as an OLE Automation
        ' serial number with the culture's short date format, so Excel treats it as a real
        ' date.
        If value <> Nothing Then
            Dim cell As Range = cells.Item(rowNum, cellNum)
            cell.NumberFormat = CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern
            cell.Value = value.ToOADate()
        End If
    End Sub

    Public Sub SetCellTime(cells As Range, rowNum As Integer, cellNum As Integer, value As TimeOnly)
        ' Midnight equals the default TimeOnly, so it leaves the cell empty. The time is
        ' placed on a fixed calendar day with whole-second precision, and the number format
        ' shows only the time part.
        If value <> Nothing Then
            Dim cell As Range = cells.Item(rowNum, cellNum)
            cell.NumberFormat = CultureInfo.CurrentUICulture.DateTimeFormat.LongTimePattern
            cell.Value = New Date(2000, 1, 1, value.Hour, value.Minute, value.Second).ToOADate()
        End If
    End Sub

    Public Sub SetCellDateTime(cells As Range, rowNum As Integer, cellNum As Integer, value As Date)
        If value <> Nothing Then
            Dim cell As Range = cells.Item(rowNum, cellNum)
            cell.NumberFormat = CultureInfo.CurrentUICulture.DateTimeFormat.ShortDatePattern & Space(1) & CultureInfo.CurrentUICulture.DateTimeFormat.LongTimePattern
            cell.Value = value.ToOADate()
        End If
    End Sub

    Public Sub SetCellBoolean(cells As Range, rowNum As Integer, cellNum As Integer, value As Boolean)
        ' Written as localized text, not as an Excel boolean.
        cells.Item(rowNum, cellNum) = EscapeDataOrDefault(value.ToLocalizedString())
    End Sub

    Public Sub SetCellColor(cells As Range, rowNum As Integer, cellNum As Integer, value As Color)
        ' An empty colour leaves the cell untouched. Otherwise ToOle gives the BGR-ordered
        ' integer that Interior.Color takes, and the colour fills the cell background instead
        ' of being written as a value.
        If value <> Nothing AndAlso Not value.IsEmpty Then
            Dim cell As Range = cells.Item(rowNum, cellNum)
            cell.Interior.Color = System.Drawing.ColorTranslator.ToOle(value)
        End If
    End Sub

    Public Sub SetCellPicture(cells As Range, rowNum As Integer, cellNum As Integer, value As Image)
        If value IsNot Nothing Then
            Dim cell As Range = cells.Item(rowNum, cellNum)
            Dim tempFile As String = Nothing

            Try
                ' AddPicture takes a file path, so the image goes through a temporary file.
                ' The shape is not linked and is saved with the document, which is why the
                ' file can be deleted afterwards.
                tempFile = Path.GetTempFileName
                value.Save(tempFile)
                If Me.Table.ImageSizeToFitCell Then
                    ' The scale fits the image inside the cell, keeps its aspect ratio and
                    ' never enlarges it. Example: a cell of 60 by 20 points and an image of
                    ' 120 by 80 pixels give s1 = 0.5, s2 = 0.25 and s = 0.25, so the picture
                    ' is 30 by 20.
                    Dim s1 As Double = CDbl(CInt(cell.Width)) / CDbl(value.Width)
                    Dim s2 As Double = CDbl(CInt(cell.Height)) / CDbl(value.Height)
                    Dim s As Double = Math.Min(s1, s2)
                    If s > 1 Then
                        s = 1
                    End If
                    cells.Worksheet.Shapes.AddPicture(tempFile, MsoTriState.msoFalse, MsoTriState.msoCTrue, cell.Left, cell.Top, CSng(value.Width * s), CSng(value.Height * s))
                Else
                    cells.Worksheet.Shapes.AddPicture(tempFile, MsoTriState.msoFalse, MsoTriState.msoCTrue, cell.Left, cell.Top, value.Width, value.Height)
                End If

            Catch ex As Exception
                'do nothing, just don't render picture
            Finally
                If tempFile IsNot Nothing Then
                    IO.File.Delete(tempFile)
                End If
            End Try
        End If
    End Sub

    Public Sub SetCellEnum(cells As Range, rowNum As Integer, cellNum As Integer, value As EnumFieldItem)
        If value IsNot Nothing Then
            ' Writes the item's Value text; a Nothing item leaves the cell empty.
            cells.Item(rowNum, cellNum) = EscapeDataOrDefault(value.Value)
        End If
    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then

            ' Unless Excel was shown to the user: the sheet is released, the workbook is closed without
            ' saving, the workbook and its collection are released, Excel quits, and then the
            ' remaining wrappers are released. When Excel was shown to the user, only the
            ' references below are dropped.
            If Me.DisposeExcel Then

                If Me.oExcelWorksheet IsNot Nothing AndAlso Marshal.IsComObject(Me.oExcelWorksheet) Then
                    Marshal.FinalReleaseComObject(Me.oExcelWorksheet)
                End If

                If Me.oExcelBook IsNot Nothing Then
                    Me.oExcelBook.Close(False, Me.oMissing, Me.oMissing)
                End If

                If Me.oExcelBook IsNot Nothing AndAlso Marshal.IsComObject(Me.oExcelBook) Then
                    Marshal.FinalReleaseComObject(Me.oExcelBook)
                End If

                If Me.oExcelBooks IsNot Nothing AndAlso Marshal.IsComObject(Me.oExcelBooks) Then
                    Marshal.FinalReleaseComObject(Me.oExcelBooks)
                End If

                If Me.oExcel IsNot Nothing Then
                    Me.oExcel.Application.Quit()
                End If

                If oExcelWorksheet IsNot Nothing AndAlso Marshal.IsComObject(oExcelWorksheet) Then
                    Marshal.FinalReleaseComObject(oExcelWorksheet)
                End If

                If oExcelRange IsNot Nothing AndAlso Marshal.IsComObject(oExcelRange) Then
                    Marshal.FinalReleaseComObject(oExcelRange)
                End If

                If oExcelColumn IsNot Nothing AndAlso Marshal.IsComObject(oExcelColumn) Then
                    Marshal.FinalReleaseComObject(oExcelColumn)
                End If

                If oExcel IsNot Nothing AndAlso Marshal.IsComObject(oExcel) Then
                    Marshal.FinalReleaseComObject(oExcel)
                End If

            End If

            ' Clearing every field and then collecting and waiting for finalizers lets the
            ' runtime wrappers that are still alive drop their COM references.
            Me.oExcelBook = Nothing
            Me.oExcelBooks = Nothing
            Me.oExcelWorksheet = Nothing
            Me.oExcelRange = Nothing
            Me.oExcelColumn = Nothing
            Me.oExcel = Nothing

            GCHelper.CollectAndWaitForPendingFinalizers()

        End If

        ' Set even when the object was already disposed, so repeated calls do nothing.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in 'Dispose(disposing As Boolean)' above.
        Dispose(disposing:=True)
    End Sub
End Class
