' Stand-in for XPTable (no registry serves it), written from the repository's calls only:
' the table control. It paints the column header and the rows of its TableModel through each
' column's cell renderer, selects rows by mouse and keys, sorts when a header is clicked, resizes
' columns by dragging the header edges and raises the events the forms handle.
Imports System.ComponentModel
Imports XPTable.Events
Imports XPTable.Renderers

Namespace XPTable.Models

    Public Class Table
        Inherits Control
        Implements ISupportInitialize

        Public Event SelectionChanged(ByVal sender As Object, ByVal e As SelectionEventArgs)
        Public Event ColumnPropertyChanged(ByVal sender As Object, ByVal e As ColumnEventArgs)
        Public Event CellButtonClicked(ByVal sender As Object, ByVal e As CellButtonEventArgs)

        Private Const ResizeGrip As Integer = 3

        Private _tableModel As TableModel
        Private _columnModel As ColumnModel
        Private _headerFont As Font
        Private _gridLines As GridLines = GridLines.None
        Private _fullRowSelect As Boolean
        Private _noItemsText As String = "There are no items in this view"
        Private _sortingColumn As Integer = -1
        Private _alternatingRowColor As Color = Color.Transparent
        Private _sortedColumnBackColor As Color = Color.Transparent
        Private _headerRenderer As HeaderRenderer = New DefaultHeaderRenderer()
        Private ReadOnly _headerContextMenu As New HeaderContextMenu()
        Private _showSelectionRectangle As Boolean = True
        Private _gridColor As Color = SystemColors.Control
        Private _borderColor As Color = Color.Black
        Private _unfocusedBorderColor As Color = Color.Black
        Private _borderStyle As BorderStyle = BorderStyle.Fixed3D
        Private _headerStyle As ColumnHeaderStyle = ColumnHeaderStyle.Clickable
        Private _hideSelection As Boolean
        Private _gridLinesContrainedToData As Boolean = True
        Private _scrollable As Boolean = True

        Private ReadOnly _vScroll As New VScrollBar()
        Private ReadOnly _hScroll As New HScrollBar()
        Private _topIndex As Integer
        Private _hOffset As Integer
        Private _syncingScrollBars As Boolean
        Private _updateCount As Integer

        Private ReadOnly _renderersByName As New Dictionary(Of String, ICellRenderer)
        Private ReadOnly _renderersByColumn As New Dictionary(Of Column, ICellRenderer)

        ' Mouse state: a header edge being dragged, a header being pressed, a button cell being
        ' pressed, a click on a row of a multiple selection that selects it alone unless it drags.
        Private _resizeColumn As Integer = -1
        Private _resizeStartX As Integer
        Private _resizeStartWidth As Integer
        Private _resizeX As Integer
        Private _pressedColumn As Integer = -1
        Private _pressedButtonCell As Cell
        Private _pendingSelectRow As Integer = -1
        Private _pendingSelectColumn As Integer

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            TabStop = True
            BackColor = SystemColors.Window
            ForeColor = SystemColors.WindowText
            _headerFont = Font
            _vScroll.Visible = False
            _hScroll.Visible = False
            _vScroll.TabStop = False
            _hScroll.TabStop = False
            AddHandler _vScroll.ValueChanged, AddressOf VerticalScrolled
            AddHandler _hScroll.ValueChanged, AddressOf HorizontalScrolled
            Controls.Add(_vScroll)
            Controls.Add(_hScroll)
        End Sub

#Region "Models"

        Public Property TableModel As TableModel
            Get
                Return _tableModel
            End Get
            Set(ByVal value As TableModel)
                If _tableModel Is value Then Return
                If _tableModel IsNot Nothing Then
                    RemoveHandler _tableModel.RowsChanged, AddressOf ModelChanged
                    RemoveHandler _tableModel.SelectionChanged, AddressOf ModelSelectionChanged
                    _tableModel.Table = Nothing
                End If
                _tableModel = value
                If _tableModel IsNot Nothing Then
                    AddHandler _tableModel.RowsChanged, AddressOf ModelChanged
                    AddHandler _tableModel.SelectionChanged, AddressOf ModelSelectionChanged
                    _tableModel.Table = Me
                End If
                _topIndex = 0
                RefreshTable()
            End Set
        End Property

        Public Property ColumnModel As ColumnModel
            Get
                Return _columnModel
            End Get
            Set(ByVal value As ColumnModel)
                If _columnModel Is value Then Return
                If _columnModel IsNot Nothing Then
                    RemoveHandler _columnModel.Changed, AddressOf ModelChanged
                    RemoveHandler _columnModel.ColumnPropertyChanged, AddressOf ModelColumnPropertyChanged
                End If
                _columnModel = value
                If _columnModel IsNot Nothing Then
                    AddHandler _columnModel.Changed, AddressOf ModelChanged
                    AddHandler _columnModel.ColumnPropertyChanged, AddressOf ModelColumnPropertyChanged
                End If
                _hOffset = 0
                RefreshTable()
            End Set
        End Property

        Private Sub ModelChanged(ByVal sender As Object, ByVal e As EventArgs)
            RefreshTable()
        End Sub

        Private Sub ModelSelectionChanged(ByVal sender As Object, ByVal e As SelectionEventArgs)
            RefreshTable()
            RaiseEvent SelectionChanged(Me, e)
        End Sub

        Private Sub ModelColumnPropertyChanged(ByVal sender As Object, ByVal e As ColumnEventArgs)
            RaiseEvent ColumnPropertyChanged(Me, e)
        End Sub

        ''' <summary>The selected rows, in row order.</summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public ReadOnly Property SelectedItems As SelectedRowCollection
            Get
                If _tableModel Is Nothing Then Return New SelectedRowCollection(New List(Of Row))
                Return New SelectedRowCollection(_tableModel.Selections.GetRows())
            End Get
        End Property

        ''' <summary>Index of the column the rows were last sorted by (-1 before any sort).</summary>
        <Browsable(False)>
        Public ReadOnly Property SortingColumn As Integer
            Get
                Return _sortingColumn
            End Get
        End Property

#End Region

#Region "Appearance"

        Public Property HeaderFont As Font
            Get
                Return _headerFont
            End Get
            Set(ByVal value As Font)
                _headerFont = If(value, Font)
                RefreshTable()
            End Set
        End Property

        Public Property GridLines As GridLines
            Get
                Return _gridLines
            End Get
            Set(ByVal value As GridLines)
                _gridLines = value
                RefreshTable()
            End Set
        End Property

        Public Property GridColor As Color
            Get
                Return _gridColor
            End Get
            Set(ByVal value As Color)
                _gridColor = value
                RefreshTable()
            End Set
        End Property

        ''' <summary>False: grid lines are drawn over the whole table, also below the last row.</summary>
        Public Property GridLinesContrainedToData As Boolean
            Get
                Return _gridLinesContrainedToData
            End Get
            Set(ByVal value As Boolean)
                _gridLinesContrainedToData = value
                RefreshTable()
            End Set
        End Property

        Public Property FullRowSelect As Boolean
            Get
                Return _fullRowSelect
            End Get
            Set(ByVal value As Boolean)
                _fullRowSelect = value
                RefreshTable()
            End Set
        End Property

        Public Property MultiSelect As Boolean

        ''' <summary>Whether a right click selects the row under the pointer.</summary>
        Public Property AllowRMBSelection As Boolean = True

        ''' <summary>True: the selection is not shown while the table has no focus.</summary>
        Public Property HideSelection As Boolean
            Get
                Return _hideSelection
            End Get
            Set(ByVal value As Boolean)
                _hideSelection = value
                RefreshTable()
            End Set
        End Property

        ''' <summary>Draws a focus rectangle around the focused row or cell.</summary>
        Public Property ShowSelectionRectangle As Boolean
            Get
                Return _showSelectionRectangle
            End Get
            Set(ByVal value As Boolean)
                _showSelectionRectangle = value
                RefreshTable()
            End Set
        End Property

        ''' <summary>Shown in the middle of the table while it has no rows.</summary>
        Public Property NoItemsText As String
            Get
                Return _noItemsText
            End Get
            Set(ByVal value As String)
                _noItemsText = value
                RefreshTable()
            End Set
        End Property

        ''' <summary>Background of every second row; Transparent shows none.</summary>
        Public Property AlternatingRowColor As Color
            Get
                Return _alternatingRowColor
            End Get
            Set(ByVal value As Color)
                _alternatingRowColor = value
                RefreshTable()
            End Set
        End Property

        ''' <summary>Background of the cells of the column the rows are sorted by; Transparent shows none.</summary>
        Public Property SortedColumnBackColor As Color
            Get
                Return _sortedColumnBackColor
            End Get
            Set(ByVal value As Color)
                _sortedColumnBackColor = value
                RefreshTable()
            End Set
        End Property

        Public Property HeaderRenderer As HeaderRenderer
            Get
                Return _headerRenderer
            End Get
            Set(ByVal value As HeaderRenderer)
                _headerRenderer = If(value, New DefaultHeaderRenderer())
                RefreshTable()
            End Set
        End Property

        ''' <summary>Opened by a right click on the header.</summary>
        <Browsable(False)>
        Public ReadOnly Property HeaderContextMenu As HeaderContextMenu
            Get
                Return _headerContextMenu
            End Get
        End Property

        ''' <summary>None hides the header; Nonclickable shows it without sorting on clicks.</summary>
        Public Property HeaderStyle As ColumnHeaderStyle
            Get
                Return _headerStyle
            End Get
            Set(ByVal value As ColumnHeaderStyle)
                _headerStyle = value
                RefreshTable()
            End Set
        End Property

        Public Property BorderStyle As BorderStyle
            Get
                Return _borderStyle
            End Get
            Set(ByVal value As BorderStyle)
                _borderStyle = value
                RefreshTable()
            End Set
        End Property

        ''' <summary>Colour of a single-line border while the table has the focus.</summary>
        Public Property BorderColor As Color
            Get
                Return _borderColor
            End Get
            Set(ByVal value As Color)
                _borderColor = value
                RefreshTable()
            End Set
        End Property

        ''' <summary>Colour of a single-line border while the table has no focus.</summary>
        Public Property UnfocusedBorderColor As Color
            Get
                Return _unfocusedBorderColor
            End Get
            Set(ByVal value As Color)
                _unfocusedBorderColor = value
                RefreshTable()
            End Set
        End Property

        ''' <summary>False: no scroll bars are shown.</summary>
        Public Property Scrollable As Boolean
            Get
                Return _scrollable
            End Get
            Set(ByVal value As Boolean)
                _scrollable = value
                RefreshTable()
            End Set
        End Property

        <Browsable(False)>
        Public ReadOnly Property VerticalScrollBar As ScrollBar
            Get
                Return _vScroll
            End Get
        End Property

        ''' <summary>Where the column header is drawn, in client coordinates (empty when hidden).</summary>
        <Browsable(False)>
        Public ReadOnly Property HeaderRectangle As Rectangle
            Get
                Dim inner As Rectangle = InnerRectangle()
                Return New Rectangle(inner.X, inner.Y, inner.Width - If(_vScroll.Visible, _vScroll.Width, 0), ShownHeaderHeight())
            End Get
        End Property

        ''' <summary>Data binding of the designers' forms; the project binds no data source.</summary>
        Public Property DataMember As String
        Public Property DataSourceColumnBinder As DataSourceColumnBinder
        Public Property DragDropRenderer As DragDropRenderer

#End Region

#Region "Operations"

        ''' <summary>The cell under a client point, or Nothing.</summary>
        Public Function CellAt(ByVal x As Integer, ByVal y As Integer) As Cell
            If Not DataRectangle().Contains(x, y) Then Return Nothing
            Dim r As Integer = RowIndexAt(y), c As Integer = ColumnIndexAt(x)
            If r < 0 OrElse c < 0 Then Return Nothing
            Dim row As Row = _tableModel.Rows(r)
            If c >= row.Cells.Count Then Return Nothing
            Return row.Cells(c)
        End Function

        ''' <summary>Sorts the rows by a column (stable) with the column's comparer; the column shows
        ''' the order in its header. An index outside the columns sorts nothing.</summary>
        Public Sub Sort(ByVal column As Integer, ByVal sortOrder As SortOrder)
            If _columnModel Is Nothing OrElse column < 0 OrElse column >= _columnModel.Columns.Count Then Return
            _sortingColumn = column
            For i As Integer = 0 To _columnModel.Columns.Count - 1
                _columnModel.Columns(i).SortOrder = If(i = column, sortOrder, SortOrder.None)
            Next
            Dim comparerType As Type = _columnModel.Columns(column).DefaultComparerType
            If sortOrder <> SortOrder.None AndAlso comparerType IsNot Nothing AndAlso _tableModel IsNot Nothing Then
                Dim comparer As IComparer(Of Cell) = CType(Activator.CreateInstance(comparerType, True), IComparer(Of Cell))
                _tableModel.Rows.Sort(column, comparer, sortOrder = SortOrder.Descending)
            End If
            RefreshTable()
        End Sub

        ''' <summary>Scrolls so that the cell is in view.</summary>
        Public Sub EnsureVisible(ByVal cellPos As CellPos)
            If _tableModel Is Nothing OrElse cellPos.Row < 0 OrElse cellPos.Row >= _tableModel.Rows.Count Then Return
            Dim visible As Integer = FullyVisibleRows()
            If cellPos.Row < _topIndex Then
                _topIndex = cellPos.Row
            ElseIf cellPos.Row >= _topIndex + visible Then
                _topIndex = cellPos.Row - visible + 1
            End If
            If _columnModel IsNot Nothing AndAlso cellPos.Column >= 0 AndAlso cellPos.Column < _columnModel.Columns.Count Then
                Dim left As Integer = ColumnOffset(cellPos.Column)
                Dim width As Integer = _columnModel.Columns(cellPos.Column).Width
                Dim view As Integer = DataRectangle().Width
                If left < _hOffset Then
                    _hOffset = left
                ElseIf left + width > _hOffset + view Then
                    _hOffset = Math.Max(0, Math.Min(left, left + width - view))
                End If
            End If
            RefreshTable()
        End Sub

        ''' <summary>Sizes every column to its widest content: the header text and each cell's
        ''' ContentWidth (or its measured text and image where that is 0).</summary>
        Public Sub AutoResizeColumnWidths()
            If _columnModel Is Nothing Then Return
            For i As Integer = 0 To _columnModel.Columns.Count - 1
                Dim col As Column = _columnModel.Columns(i)
                Dim width As Integer = TextRenderer.MeasureText(col.Text, HeaderFont).Width + 8
                If col.Image IsNot Nothing Then width += col.Image.Width + 3
                If col.SortOrder <> SortOrder.None Then width += 12
                If _tableModel IsNot Nothing Then
                    For Each row As Row In _tableModel.Rows
                        If i < row.Cells.Count Then width = Math.Max(width, MeasureCell(row.Cells(i), col))
                    Next
                End If
                col.Width = width
            Next
        End Sub

        Private Shared Function MeasureCell(ByVal cell As Cell, ByVal col As Column) As Integer
            If cell.ContentWidth > 0 Then Return cell.ContentWidth
            Dim width As Integer = TextRenderer.MeasureText(cell.DisplayText, cell.Font).Width + 6
            Dim img As Image = If(cell.Image, TryCast(cell.Data, Image))
            If img IsNot Nothing Then width += img.Width + 3
            Dim check As CheckBoxColumn = TryCast(col, CheckBoxColumn)
            If check IsNot Nothing Then width += check.CheckSize.Width + 3
            Return width
        End Function

        ''' <summary>Painting and layout wait until the matching EndUpdate.</summary>
        Public Sub BeginUpdate()
            _updateCount += 1
        End Sub

        Public Sub EndUpdate()
            If _updateCount > 0 Then _updateCount -= 1
            RefreshTable()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            BeginUpdate()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            EndUpdate()
        End Sub

#End Region

#Region "Layout"

        Private Function BorderWidth() As Integer
            Select Case _borderStyle
                Case BorderStyle.FixedSingle
                    Return 1
                Case BorderStyle.Fixed3D
                    Return 2
                Case Else
                    Return 0
            End Select
        End Function

        Private Function InnerRectangle() As Rectangle
            Dim b As Integer = BorderWidth()
            Return New Rectangle(b, b, Math.Max(0, ClientSize.Width - 2 * b), Math.Max(0, ClientSize.Height - 2 * b))
        End Function

        Private Function ShownHeaderHeight() As Integer
            If _headerStyle = ColumnHeaderStyle.None OrElse _columnModel Is Nothing Then Return 0
            Return _columnModel.HeaderHeight
        End Function

        Private Function RowHeight() As Integer
            If _tableModel Is Nothing Then Return 15
            Return _tableModel.RowHeight
        End Function

        Private Function RowCount() As Integer
            If _tableModel Is Nothing Then Return 0
            Return _tableModel.Rows.Count
        End Function

        Private Function TotalColumnWidth() As Integer
            If _columnModel Is Nothing Then Return 0
            Return _columnModel.Columns.Where(Function(c) c.Visible).Sum(Function(c) c.Width)
        End Function

        ''' <summary>Left edge of a column relative to the first column.</summary>
        Private Function ColumnOffset(ByVal index As Integer) As Integer
            Dim x As Integer = 0
            For i As Integer = 0 To index - 1
                If _columnModel.Columns(i).Visible Then x += _columnModel.Columns(i).Width
            Next
            Return x
        End Function

        ''' <summary>Where the rows are drawn: below the header, beside the scroll bars.</summary>
        Private Function DataRectangle() As Rectangle
            Dim inner As Rectangle = InnerRectangle()
            Dim header As Integer = ShownHeaderHeight()
            Dim w As Integer = inner.Width - If(_vScroll.Visible, _vScroll.Width, 0)
            Dim h As Integer = inner.Height - header - If(_hScroll.Visible, _hScroll.Height, 0)
            Return New Rectangle(inner.X, inner.Y + header, Math.Max(0, w), Math.Max(0, h))
        End Function

        Private Function FullyVisibleRows() As Integer
            Return Math.Max(1, DataRectangle().Height \ RowHeight())
        End Function

        Private Function RowIndexAt(ByVal y As Integer) As Integer
            Dim data As Rectangle = DataRectangle()
            If y < data.Y OrElse y >= data.Bottom Then Return -1
            Dim index As Integer = _topIndex + (y - data.Y) \ RowHeight()
            If index >= RowCount() Then Return -1
            Return index
        End Function

        Private Function ColumnIndexAt(ByVal x As Integer) As Integer
            If _columnModel Is Nothing Then Return -1
            Dim left As Integer = InnerRectangle().X - _hOffset
            For i As Integer = 0 To _columnModel.Columns.Count - 1
                Dim col As Column = _columnModel.Columns(i)
                If Not col.Visible Then Continue For
                If x >= left AndAlso x < left + col.Width Then Return i
                left += col.Width
            Next
            Return -1
        End Function

        ''' <summary>The resizable column whose right edge is under x, or -1.</summary>
        Private Function ColumnEdgeAt(ByVal x As Integer) As Integer
            If _columnModel Is Nothing Then Return -1
            Dim found As Integer = -1
            Dim left As Integer = InnerRectangle().X - _hOffset
            For i As Integer = 0 To _columnModel.Columns.Count - 1
                Dim col As Column = _columnModel.Columns(i)
                If Not col.Visible Then Continue For
                left += col.Width
                If col.Resizable AndAlso Math.Abs(x - left) <= ResizeGrip Then found = i
            Next
            Return found
        End Function

        ''' <summary>Lays out the scroll bars and repaints, unless updates are suspended.</summary>
        Private Sub RefreshTable()
            If _updateCount > 0 OrElse IsDisposed Then Return
            UpdateScrollBars()
            Invalidate()
        End Sub

        Private Sub UpdateScrollBars()
            Dim inner As Rectangle = InnerRectangle()
            Dim rows As Integer = RowCount(), rh As Integer = RowHeight()
            Dim total As Integer = TotalColumnWidth()
            Dim header As Integer = ShownHeaderHeight()
            Dim needV As Boolean = False, needH As Boolean = False
            If _scrollable Then
                For pass As Integer = 1 To 2
                    Dim availH As Integer = inner.Height - header - If(needH, _hScroll.Height, 0)
                    needV = rows > 0 AndAlso rows * rh > availH
                    Dim availW As Integer = inner.Width - If(needV, _vScroll.Width, 0)
                    needH = total > 0 AndAlso total > availW
                Next
            End If

            _syncingScrollBars = True
            Try
                _vScroll.Visible = needV
                _hScroll.Visible = needH
                _vScroll.SetBounds(inner.Right - _vScroll.Width, inner.Y, _vScroll.Width, Math.Max(0, inner.Height - If(needH, _hScroll.Height, 0)))
                _hScroll.SetBounds(inner.X, inner.Bottom - _hScroll.Height, Math.Max(0, inner.Width - If(needV, _vScroll.Width, 0)), _hScroll.Height)

                Dim visible As Integer = FullyVisibleRows()
                _topIndex = Math.Max(0, Math.Min(_topIndex, rows - visible))
                If needV Then
                    _vScroll.Value = 0
                    _vScroll.Minimum = 0
                    _vScroll.Maximum = Math.Max(0, rows - 1)
                    _vScroll.LargeChange = Math.Max(1, visible)
                    _vScroll.SmallChange = 1
                    _vScroll.Value = _topIndex
                Else
                    _topIndex = 0
                End If

                Dim view As Integer = DataRectangle().Width
                _hOffset = Math.Max(0, Math.Min(_hOffset, total - view))
                If needH Then
                    _hScroll.Value = 0
                    _hScroll.Minimum = 0
                    _hScroll.Maximum = Math.Max(0, total - 1)
                    _hScroll.LargeChange = Math.Max(1, view)
                    _hScroll.SmallChange = 20
                    _hScroll.Value = _hOffset
                Else
                    _hOffset = 0
                End If
            Finally
                _syncingScrollBars = False
            End Try
        End Sub

        Private Sub VerticalScrolled(ByVal sender As Object, ByVal e As EventArgs)
            If _syncingScrollBars Then Return
            _topIndex = _vScroll.Value
            Invalidate()
        End Sub

        Private Sub HorizontalScrolled(ByVal sender As Object, ByVal e As EventArgs)
            If _syncingScrollBars Then Return
            _hOffset = _hScroll.Value
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            RefreshTable()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            RefreshTable()
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

#End Region

#Region "Painting"

        Private Function GetRenderer(ByVal col As Column) As ICellRenderer
            Dim renderer As ICellRenderer = Nothing
            Dim name As String = col.GetDefaultRendererName()
            If name IsNot Nothing Then
                If Not _renderersByName.TryGetValue(name, renderer) Then
                    renderer = col.CreateDefaultRenderer()
                    _renderersByName(name) = renderer
                End If
            ElseIf Not _renderersByColumn.TryGetValue(col, renderer) Then
                renderer = col.CreateDefaultRenderer()
                _renderersByColumn(col) = renderer
            End If
            Return renderer
        End Function

        Private Shared Function Shows(ByVal c As Color) As Boolean
            Return Not c.IsEmpty AndAlso c.A > 0
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Dim g As Graphics = e.Graphics
            g.Clear(BackColor)
            If _updateCount > 0 Then Return
            PaintRows(g)
            PaintHeader(g)
            If _vScroll.Visible AndAlso _hScroll.Visible Then
                g.FillRectangle(SystemBrushes.Control, New Rectangle(_vScroll.Left, _hScroll.Top, _vScroll.Width, _hScroll.Height))
            End If
            If _resizeColumn >= 0 Then
                Using p As New Pen(ForeColor) With {.DashStyle = Drawing2D.DashStyle.Dot}
                    g.DrawLine(p, _resizeX, InnerRectangle().Y, _resizeX, InnerRectangle().Bottom)
                End Using
            End If
            Select Case _borderStyle
                Case BorderStyle.FixedSingle
                    Using p As New Pen(If(Focused, _borderColor, _unfocusedBorderColor))
                        g.DrawRectangle(p, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
                    End Using
                Case BorderStyle.Fixed3D
                    ControlPaint.DrawBorder3D(g, ClientRectangle, Border3DStyle.Sunken)
            End Select
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintHeader(ByVal g As Graphics)
            Dim header As Rectangle = HeaderRectangle
            If header.Height <= 0 OrElse header.Width <= 0 Then Return
            g.SetClip(header)
            Dim left As Integer = header.X - _hOffset
            For i As Integer = 0 To _columnModel.Columns.Count - 1
                Dim col As Column = _columnModel.Columns(i)
                If Not col.Visible Then Continue For
                _headerRenderer.PaintHeader(g, New Rectangle(left, header.Y, col.Width, header.Height), col, HeaderFont, i = _pressedColumn)
                left += col.Width
            Next
            If left < header.Right Then
                _headerRenderer.PaintHeader(g, New Rectangle(left, header.Y, header.Right - left, header.Height), Nothing, HeaderFont, False)
            End If
            g.ResetClip()
        End Sub

        Private Sub PaintRows(ByVal g As Graphics)
            Dim data As Rectangle = DataRectangle()
            If data.Width <= 0 OrElse data.Height <= 0 Then Return
            Dim rh As Integer = RowHeight()
            Dim rows As Integer = RowCount()
            Dim total As Integer = TotalColumnWidth()
            Dim dataRight As Integer = Math.Min(data.Right, data.X - _hOffset + total)
            g.SetClip(data)

            If rows = 0 AndAlso Not String.IsNullOrEmpty(_noItemsText) Then
                TextRenderer.DrawText(g, _noItemsText, Font, New Rectangle(data.X, data.Y + 4, data.Width, rh * 2), SystemColors.GrayText,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.Top Or TextFormatFlags.WordBreak)
            End If

            Dim selection As TableModel.Selection = If(_tableModel Is Nothing, Nothing, _tableModel.Selections)
            Dim last As Integer = Math.Min(rows - 1, _topIndex + data.Height \ rh)
            If _columnModel Is Nothing Then last = -1
            For r As Integer = _topIndex To last
                Dim row As Row = _tableModel.Rows(r)
                Dim y As Integer = data.Y + (r - _topIndex) * rh
                Dim selected As Boolean = selection.IsSelected(row)
                Dim highlighted As Boolean = selected AndAlso (Focused OrElse Not _hideSelection)
                If r Mod 2 = 1 AndAlso Shows(_alternatingRowColor) Then
                    Using b As New SolidBrush(_alternatingRowColor)
                        g.FillRectangle(b, data.X, y, dataRight - data.X, rh)
                    End Using
                End If

                Dim left As Integer = data.X - _hOffset
                For c As Integer = 0 To _columnModel.Columns.Count - 1
                    Dim col As Column = _columnModel.Columns(c)
                    If Not col.Visible Then Continue For
                    Dim cellRect As New Rectangle(left, y, col.Width, rh)
                    left += col.Width
                    If cellRect.Right < data.X OrElse cellRect.X > data.Right Then Continue For

                    Dim cellHighlighted As Boolean = highlighted AndAlso (_fullRowSelect OrElse c = selection.FocusColumn)
                    If cellHighlighted Then
                        g.FillRectangle(If(Focused, SystemBrushes.Highlight, SystemBrushes.Control), cellRect)
                    ElseIf c = _sortingColumn AndAlso col.SortOrder <> SortOrder.None AndAlso Shows(_sortedColumnBackColor) Then
                        Using b As New SolidBrush(_sortedColumnBackColor)
                            g.FillRectangle(b, cellRect)
                        End Using
                    End If

                    If c < row.Cells.Count Then
                        Dim foreColor As Color = If(cellHighlighted AndAlso Focused, SystemColors.HighlightText, Me.ForeColor)
                        Dim cellFocused As Boolean = Focused AndAlso r = selection.FocusRow AndAlso c = selection.FocusColumn
                        g.SetClip(Rectangle.Intersect(cellRect, data))
                        GetRenderer(col).OnPaintCell(New PaintCellEventArgs(g, row.Cells(c), Me, c, cellRect, selected, cellFocused, Enabled, foreColor))
                        g.SetClip(data)
                    End If
                Next

                If Focused AndAlso _showSelectionRectangle AndAlso _fullRowSelect AndAlso r = selection.FocusRow AndAlso dataRight > data.X Then
                    ControlPaint.DrawFocusRectangle(g, New Rectangle(data.X, y, dataRight - data.X, rh))
                End If
            Next

            If _gridLines = GridLines.Both AndAlso _columnModel IsNot Nothing Then
                Dim bottom As Integer = If(_gridLinesContrainedToData, Math.Min(data.Bottom, data.Y + (rows - _topIndex) * rh), data.Bottom)
                Dim right As Integer = If(_gridLinesContrainedToData, dataRight, data.Right)
                Using p As New Pen(_gridColor)
                    Dim y As Integer = data.Y + rh - 1
                    While y < bottom
                        g.DrawLine(p, data.X, y, right, y)
                        y += rh
                    End While
                    Dim x As Integer = data.X - _hOffset
                    For Each col As Column In _columnModel.Columns
                        If Not col.Visible Then Continue For
                        x += col.Width
                        If x - 1 >= data.X AndAlso x - 1 <= data.Right Then g.DrawLine(p, x - 1, data.Y, x - 1, bottom)
                    Next
                End Using
            End If
            g.ResetClip()
        End Sub

#End Region

#Region "Mouse and keys"

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If Not Focused AndAlso CanFocus Then Focus()
            _pendingSelectRow = -1
            _pressedButtonCell = Nothing

            If HeaderRectangle.Contains(e.Location) Then
                If e.Button = MouseButtons.Left Then
                    Dim edge As Integer = ColumnEdgeAt(e.X)
                    If edge >= 0 Then
                        _resizeColumn = edge
                        _resizeStartX = e.X
                        _resizeX = e.X
                        _resizeStartWidth = _columnModel.Columns(edge).Width
                        Capture = True
                    ElseIf _headerStyle = ColumnHeaderStyle.Clickable Then
                        _pressedColumn = ColumnIndexAt(e.X)
                    End If
                    Invalidate()
                End If
            ElseIf DataRectangle().Contains(e.Location) AndAlso _tableModel IsNot Nothing Then
                Dim r As Integer = RowIndexAt(e.Y)
                Dim c As Integer = Math.Max(0, ColumnIndexAt(e.X))
                Dim selection As TableModel.Selection = _tableModel.Selections
                If e.Button = MouseButtons.Left Then
                    If r < 0 Then
                        If ModifierKeys = Keys.None Then selection.Clear()
                    ElseIf _multiSelectKeys(Keys.Control) Then
                        selection.Toggle(r, c)
                    ElseIf _multiSelectKeys(Keys.Shift) Then
                        selection.ExtendTo(r, c)
                    ElseIf selection.IsSelected(_tableModel.Rows(r)) AndAlso selection.GetRows().Count > 1 Then
                        ' Kept for a drag of the whole selection; a plain click selects the row alone.
                        _pendingSelectRow = r
                        _pendingSelectColumn = c
                    Else
                        selection.SelectCell(New CellPos(r, c))
                    End If
                    ' Only a press on a button cell is remembered, and no cell renderer is told of
                    ' the mouse. Clicking a check box cell therefore leaves Cell.Checked as it
                    ' was, unlike XPTable, where clicking the check box of an editable cell
                    ' toggles it.
                    Dim cell As Cell = CellAt(e.X, e.Y)
                    If cell IsNot Nothing AndAlso TypeOf _columnModel.Columns(c) Is ButtonColumn Then _pressedButtonCell = cell
                ElseIf e.Button = MouseButtons.Right AndAlso AllowRMBSelection AndAlso r >= 0 AndAlso Not selection.IsSelected(_tableModel.Rows(r)) Then
                    selection.SelectCell(New CellPos(r, c))
                End If
                Invalidate()
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Private Function _multiSelectKeys(ByVal key As Keys) As Boolean
            Return MultiSelect AndAlso (ModifierKeys And key) = key
        End Function

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            If _resizeColumn >= 0 Then
                _resizeX = Math.Max(e.X, _resizeStartX - _resizeStartWidth)
                Invalidate()
            ElseIf e.Button = MouseButtons.None Then
                Cursor = If(HeaderRectangle.Contains(e.Location) AndAlso ColumnEdgeAt(e.X) >= 0, Cursors.VSplit, Cursors.Default)
            ElseIf _pendingSelectRow >= 0 AndAlso e.Button = MouseButtons.Left Then
                ' Moving with the button down is a drag: the selection stays as it is.
                _pendingSelectRow = -1
            End If
            MyBase.OnMouseMove(e)
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            ApplyPendingSelection()
            MyBase.OnClick(e)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            ApplyPendingSelection()
            If _resizeColumn >= 0 Then
                Dim col As Column = _columnModel.Columns(_resizeColumn)
                _resizeColumn = -1
                Capture = False
                col.Width = Math.Max(0, _resizeStartWidth + e.X - _resizeStartX)
                RefreshTable()
            ElseIf _pressedColumn >= 0 Then
                Dim pressed As Integer = _pressedColumn
                _pressedColumn = -1
                If HeaderRectangle.Contains(e.Location) AndAlso ColumnIndexAt(e.X) = pressed AndAlso _columnModel.Columns(pressed).Sortable Then
                    Dim order As SortOrder = SortOrder.Ascending
                    If _sortingColumn = pressed AndAlso _columnModel.Columns(pressed).SortOrder = SortOrder.Ascending Then order = SortOrder.Descending
                    Sort(pressed, order)
                End If
                Invalidate()
            ElseIf e.Button = MouseButtons.Right AndAlso HeaderRectangle.Contains(e.Location) Then
                ' The menu opens only when AdditionalMenuItem is set, and then it offers just that
                ' item. XPTable's header menu also lists the columns with check marks, so they can
                ' be shown or hidden.
                If _headerContextMenu.AdditionalMenuItem IsNot Nothing Then _headerContextMenu.Show(Me, e.Location)
            ElseIf _pressedButtonCell IsNot Nothing Then
                Dim cell As Cell = _pressedButtonCell
                _pressedButtonCell = Nothing
                If CellAt(e.X, e.Y) Is cell Then RaiseEvent CellButtonClicked(Me, New CellButtonEventArgs(cell))
            End If
            MyBase.OnMouseUp(e)
        End Sub

        Private Sub ApplyPendingSelection()
            If _pendingSelectRow < 0 OrElse _tableModel Is Nothing Then Return
            Dim r As Integer = _pendingSelectRow
            _pendingSelectRow = -1
            If r < _tableModel.Rows.Count Then _tableModel.Selections.SelectCell(New CellPos(r, _pendingSelectColumn))
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If Not _vScroll.Visible Then Return
            Dim lines As Integer = Math.Max(1, SystemInformation.MouseWheelScrollLines)
            _topIndex = Math.Max(0, _topIndex - Math.Sign(e.Delta) * lines)
            RefreshTable()
        End Sub

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ''' <summary>Arrow keys, Home/End and PageUp/PageDown move the selection; with Shift (and
        ''' MultiSelect) they extend it from the anchor row.</summary>
        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse _tableModel Is Nothing OrElse _tableModel.Rows.Count = 0 Then Return
            Dim selection As TableModel.Selection = _tableModel.Selections
            Dim current As Integer = selection.FocusRow
            Dim target As Integer
            Select Case e.KeyCode
                Case Keys.Up
                    target = If(current < 0, 0, current - 1)
                Case Keys.Down
                    target = current + 1
                Case Keys.Home
                    target = 0
                Case Keys.End
                    target = _tableModel.Rows.Count - 1
                Case Keys.PageUp
                    target = Math.Max(0, current) - FullyVisibleRows()
                Case Keys.PageDown
                    target = Math.Max(0, current) + FullyVisibleRows()
                Case Else
                    Return
            End Select
            target = Math.Max(0, Math.Min(_tableModel.Rows.Count - 1, target))
            Dim column As Integer = Math.Max(0, selection.FocusColumn)
            If e.Shift AndAlso MultiSelect Then
                selection.ExtendTo(target, column)
            Else
                selection.SelectCell(New CellPos(target, column))
            End If
            EnsureVisible(New CellPos(target, column))
            e.Handled = True
        End Sub

#End Region

    End Class

End Namespace
