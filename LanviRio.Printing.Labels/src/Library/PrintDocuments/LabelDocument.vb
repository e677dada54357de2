Imports System.Drawing.Printing
Imports System.Threading.Thread
Imports LanviRio.Domain.PrintEntityLabelsheet
Imports LanviRio.Printing.Labels.Library.Content

Namespace Library.PrintDocuments
''' <summary>
''' Lays content items out on a label sheet grid, one item per label, over as many pages as the
''' content or the page range needs.
''' </summary>
Public Class LabelDocument
    Inherits PrintDocument

    ''' <summary>
    ''' Index into Content of the next item to draw; it carries over from one page to the next.
    ''' </summary>
    Private nextLabel As Integer
    Private nextPage As Integer
    Private lastPage As Integer

    Private firstPage As Boolean = True
    Private insertedBlanks As Integer
    ''' <summary>
    ''' Holds the negated printer hard margins, added to drawing positions when printing for real;
    ''' preview does not update them.
    ''' </summary>
    Private hardX As Integer
    Private hardY As Integer

    Public Sub New()
        Me.Content = New List(Of IContent)
        Me.TestPage = False
        Me.StartLabelOffset = 1
    End Sub

    Public Property LabelSheet() As ILabelSheet
    Public Property Content As IList(Of IContent)
    Public Property TestPage As Boolean
    Public Property StartLabelOffset As Integer
    Public Property PrinterName() As String
    Public Property PaperSize As PaperSize

    Public ReadOnly Property PageCount() As Integer

    ''' <summary>
    ''' Cancels printing if no sheet is set; otherwise it takes margins and orientation from the
    ''' sheet, builds test content if asked, and resets the paging state.
    ''' </summary>
    Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
        MyBase.OnBeginPrint(e)
        If LabelSheet Is Nothing Then
            e.Cancel = True
            Return
        End If

        Dim pageSettings As New PageSettings

        Dim X As Integer = LabelSheet.ZeroPointTopLeft.X
        Dim Y As Integer = LabelSheet.ZeroPointTopLeft.Y

        ' Negative zero points are clamped to 0 only for the margins; OnPrintPage still draws from
        ' the raw values.
        If X < 0 Then X = 0
        If Y < 0 Then Y = 0

        DefaultPageSettings.Margins = New Margins(X, 0, Y, 0)
        DefaultPageSettings.Landscape = LabelSheet.Landscape

        If TestPage = True Then
            Me.Content = New List(Of IContent)
            ' One TestContent per label fills exactly one sheet and replaces any content the
            ' caller set.
            For i As Integer = 0 To LabelSheet.LabelsPerSheet - 1
                Me.Content.Add(New TestContent)
            Next
        End If

        _PageCount = 0
        Me.firstPage = True

        nextPage = PrinterSettings.FromPage
        nextPage = If(nextPage < 1, 1, nextPage)
        lastPage = PrinterSettings.ToPage
        ' Skips the content of earlier pages; for example, FromPage 3 on a sheet of 24 labels
        ' starts at item 48, and FromPage 0 is treated as 1.
        nextLabel = (nextPage - 1) * LabelSheet.LabelsPerSheet
    End Sub

    Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
        MyBase.OnPrintPage(e)

        Dim x, y, labelWidth, labelHeight As Single
        Dim column, row As Integer
        Dim numRows As Integer
        Dim numColumns As Integer
        Dim labelBounds As RectangleF

        Dim labelBaseWidth, labelBaseHeight As Single

        numRows = LabelSheet.Rows
        numColumns = LabelSheet.Columns

        ' Rows and columns are clamped to the range 1 to 99, so a bad template still draws a
        ' bounded grid.
        If numRows < 1 Then
            numRows = 1
        End If

        If numColumns < 1 Then
            numColumns = 1
        End If

        If numRows > 99 Then
            numRows = 99
        End If

        If numColumns > 99 Then
            numColumns = 99
        End If

        ' On a real printer the graphics origin sits at the hard margin, so drawing is shifted
        ' back by that amount to place labels relative to the paper edge.
        If Not PrintController.IsPreview Then
            Me.hardX = -e.PageSettings.HardMarginX
            Me.hardY = -e.PageSettings.HardMarginY
        End If

        ' On the first page, StartLabelOffset minus one EmptyContent items are put in front; an
        ' offset of 3, for example, leaves two labels blank and prints the first item on the
        ' third.
        If Me.StartLabelOffset > 1 And firstPage = True Then
            For i As Integer = 1 To Me.StartLabelOffset - 1
                Me.Content.Insert(0, New EmptyContent)
            Next
            Me.insertedBlanks = Me.StartLabelOffset - 1
        End If

        ' On printers, Display means 1/100 inch, so sheet sizes, spacing and zero points are taken
        ' in hundredths of an inch.
        e.Graphics.PageUnit = GraphicsUnit.Display

        labelBaseWidth = Me.LabelSheet.LabelSize.Width
        labelBaseHeight = Me.LabelSheet.LabelSize.Height

        y = Me.LabelSheet.ZeroPointTopLeft.Y + Me.hardY

        For row = 0 To numRows - 1

            x = Me.LabelSheet.ZeroPointTopLeft.X + Me.hardX

            For column = 0 To numColumns - 1

                ' If content runs out partway through a page, the remaining labels stay empty and
                ' x stops advancing.
                If Me.nextLabel < Me.Content.Count Then

                    Dim _content As IContent = Me.Content.Item(Me.nextLabel)

                    labelBounds = New RectangleF(New PointF(x, y), New SizeF(labelBaseWidth, labelBaseHeight))

                    _content.Draw(e.Graphics, labelBounds)

                    x += LabelSheet.LabelSize.Width + LabelSheet.LabelColumnSpacing
                    Me.nextLabel += 1
                End If
            Next

            y += LabelSheet.LabelSize.Height + LabelSheet.LabelRowSpacing
        Next

        Me.nextPage += 1
        Me.firstPage = False

        ' If ToPage is 0, printing continues while content remains; otherwise it stops after
        ' ToPage, so FromPage 2 with ToPage 3 prints two pages.
        e.HasMorePages = If(Me.lastPage = 0, Me.nextLabel < Me.Content.Count, Me.nextPage <= Me.lastPage)
        _PageCount += 1
    End Sub

    Protected Overrides Sub OnEndPrint(e As PrintEventArgs)
        MyBase.OnEndPrint(e)
        For i As Integer = 1 To Me.insertedBlanks
            Me.Content.RemoveAt(0)
        Next
        Me.insertedBlanks = 0
    End Sub
End Class
End Namespace
