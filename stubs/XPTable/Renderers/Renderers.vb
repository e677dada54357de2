' Stand-in for XPTable (no registry serves it), written from the repository's calls only:
' the cell renderers (base class and the ones the column kinds use) and the header renderers.
Imports XPTable.Events
Imports XPTable.Models

Namespace XPTable.Renderers

    ''' <summary>
    ''' Paints table cells and column headers with WinForms drawing calls. OnPaintCell first sets
    ''' the shared ClientRectangle to the cell rectangle inset 2 pixels left and right and 1 pixel
    ''' top and bottom, then calls OnPaint. For example, a 50×20 cell at 10,5 gives 12,6 sized
    ''' 46×18. Because the field is set anew on each call, subclasses should read it only inside
    ''' OnPaint. The base OnPaint fills a back colour that is not transparent. The text, image,
    ''' check-box and button renderers then draw over it, narrowing the text rectangle past what
    ''' they drew. PaintHeader calls the subclass's PaintBackground first. It then scales the column
    ''' image to the height and reserves 12 pixels at the right for the sort triangle. The text gets
    ''' the width that is left.
    ''' </summary>
    Public Interface ICellRenderer
        Sub OnPaintCell(ByVal e As PaintCellEventArgs)
    End Interface

    ''' <summary>Paints a cell: OnPaint draws the cell's own background colour; subclasses draw
    ''' their content inside ClientRectangle (the cell less a small margin).</summary>
    Public MustInherit Class CellRenderer
        Implements ICellRenderer

        Protected Sub New()
        End Sub

        Private _clientRectangle As Rectangle
        Public ReadOnly Property ClientRectangle As Rectangle
            Get
                Return _clientRectangle
            End Get
        End Property

        Public Sub OnPaintCell(ByVal e As PaintCellEventArgs) Implements ICellRenderer.OnPaintCell
            Dim r As Rectangle = e.CellRect
            _clientRectangle = New Rectangle(r.X + 2, r.Y + 1, Math.Max(0, r.Width - 4), Math.Max(0, r.Height - 2))
            OnPaint(e)
        End Sub

        Protected Overridable Sub OnPaint(ByVal e As PaintCellEventArgs)
            If e.Cell IsNot Nothing AndAlso Not e.Cell.BackColor.IsEmpty AndAlso e.Cell.BackColor.A > 0 Then
                Using b As New SolidBrush(e.Cell.BackColor)
                    e.Graphics.FillRectangle(b, e.CellRect)
                End Using
            End If
        End Sub

        Friend Shared Sub DrawText(ByVal e As PaintCellEventArgs, ByVal text As String, ByVal rect As Rectangle, ByVal wordWrap As Boolean)
            If String.IsNullOrEmpty(text) OrElse rect.Width <= 0 Then Return
            Dim flags As TextFormatFlags = TextFormatFlags.Left Or TextFormatFlags.NoPrefix
            If wordWrap Then
                flags = flags Or TextFormatFlags.WordBreak Or TextFormatFlags.Top
            Else
                flags = flags Or TextFormatFlags.SingleLine Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
            End If
            TextRenderer.DrawText(e.Graphics, text, e.Cell.Font, rect, e.ForeColor, flags)
        End Sub

        Friend Shared Function Column(ByVal e As PaintCellEventArgs) As Column
            Return e.Table.ColumnModel.Columns(e.ColumnIndex)
        End Function

    End Class

    Friend Class TextCellRenderer
        Inherits CellRenderer

        Protected Overrides Sub OnPaint(ByVal e As PaintCellEventArgs)
            MyBase.OnPaint(e)
            If e.Cell IsNot Nothing Then DrawText(e, e.Cell.DisplayText, ClientRectangle, e.Cell.WordWrap)
        End Sub

    End Class

    ''' <summary>Draws the cell's image (shrunk to the row height when taller), then its text.</summary>
    Friend Class ImageCellRenderer
        Inherits CellRenderer

        Protected Overrides Sub OnPaint(ByVal e As PaintCellEventArgs)
            MyBase.OnPaint(e)
            If e.Cell Is Nothing Then Return
            Dim rect As Rectangle = ClientRectangle
            Dim img As Image = If(e.Cell.Image, TryCast(e.Cell.Data, Image))
            If img IsNot Nothing AndAlso rect.Height > 0 Then
                Dim scale As Double = Math.Min(1.0, rect.Height / CDbl(Math.Max(1, img.Height)))
                Dim w As Integer = CInt(img.Width * scale), h As Integer = CInt(img.Height * scale)
                e.Graphics.DrawImage(img, New Rectangle(rect.X, rect.Y + (rect.Height - h) \ 2, w, h))
                rect = New Rectangle(rect.X + w + 3, rect.Y, Math.Max(0, rect.Width - w - 3), rect.Height)
            End If
            DrawText(e, e.Cell.DisplayText, rect, e.Cell.WordWrap)
        End Sub

    End Class

    ''' <summary>Draws a check box in the column's CheckSize showing Checked, then the text when
    ''' the column's DrawText is set.</summary>
    Friend Class CheckBoxCellRenderer
        Inherits CellRenderer

        Protected Overrides Sub OnPaint(ByVal e As PaintCellEventArgs)
            MyBase.OnPaint(e)
            If e.Cell Is Nothing Then Return
            Dim col As CheckBoxColumn = TryCast(Column(e), CheckBoxColumn)
            Dim size As Size = If(col IsNot Nothing, col.CheckSize, New Size(13, 13))
            Dim rect As Rectangle = ClientRectangle
            Dim box As New Rectangle(rect.X, rect.Y + (rect.Height - size.Height) \ 2, size.Width, size.Height)
            ControlPaint.DrawCheckBox(e.Graphics, box, If(e.Cell.Checked, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
            If col Is Nothing OrElse col.DrawText Then
                DrawText(e, e.Cell.DisplayText, New Rectangle(box.Right + 3, rect.Y, Math.Max(0, rect.Right - box.Right - 3), rect.Height), False)
            End If
        End Sub

    End Class

    ''' <summary>Draws the cell as a push button captioned with its text.</summary>
    Friend Class ButtonCellRenderer
        Inherits CellRenderer

        Protected Overrides Sub OnPaint(ByVal e As PaintCellEventArgs)
            MyBase.OnPaint(e)
            If e.Cell Is Nothing OrElse ClientRectangle.Width <= 0 OrElse ClientRectangle.Height <= 0 Then Return
            ControlPaint.DrawButton(e.Graphics, ClientRectangle, ButtonState.Normal)
            TextRenderer.DrawText(e.Graphics, e.Cell.DisplayText, e.Cell.Font, ClientRectangle, SystemColors.ControlText,
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
        End Sub

    End Class

    ''' <summary>Paints a column header: background, image, text and the sort arrow.</summary>
    Public MustInherit Class HeaderRenderer

        Public Property ForeColor As Color = SystemColors.ControlText

        Friend Sub PaintHeader(ByVal g As Graphics, ByVal rect As Rectangle, ByVal column As Column, ByVal font As Font, ByVal pressed As Boolean)
            PaintBackground(g, rect, pressed)
            If column Is Nothing OrElse rect.Width <= 0 Then Return
            Dim inner As New Rectangle(rect.X + 3, rect.Y, rect.Width - 6, rect.Height)
            If column.Image IsNot Nothing AndAlso inner.Height > 0 Then
                Dim h As Integer = Math.Min(column.Image.Height, inner.Height)
                Dim w As Integer = CInt(column.Image.Width * (h / CDbl(Math.Max(1, column.Image.Height))))
                g.DrawImage(column.Image, New Rectangle(inner.X, inner.Y + (inner.Height - h) \ 2, w, h))
                inner = New Rectangle(inner.X + w + 3, inner.Y, inner.Width - w - 3, inner.Height)
            End If
            If column.SortOrder <> SortOrder.None AndAlso inner.Width > 12 Then
                Dim cx As Integer = inner.Right - 5, cy As Integer = inner.Y + inner.Height \ 2
                Dim pts As Point() = If(column.SortOrder = SortOrder.Ascending,
                    {New Point(cx - 4, cy + 2), New Point(cx + 4, cy + 2), New Point(cx, cy - 2)},
                    {New Point(cx - 4, cy - 2), New Point(cx + 4, cy - 2), New Point(cx, cy + 2)})
                Using b As New SolidBrush(ForeColor)
                    g.FillPolygon(b, pts)
                End Using
                inner = New Rectangle(inner.X, inner.Y, inner.Width - 12, inner.Height)
            End If
            If inner.Width > 0 Then
                TextRenderer.DrawText(g, column.Text, font, inner, ForeColor,
                                      TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
            End If
        End Sub

        Friend MustOverride Sub PaintBackground(ByVal g As Graphics, ByVal rect As Rectangle, ByVal pressed As Boolean)

    End Class

    ''' <summary>Raised, three-dimensional headers (the table's default).</summary>
    Friend Class DefaultHeaderRenderer
        Inherits HeaderRenderer

        Friend Overrides Sub PaintBackground(ByVal g As Graphics, ByVal rect As Rectangle, ByVal pressed As Boolean)
            g.FillRectangle(SystemBrushes.Control, rect)
            If rect.Width > 0 AndAlso rect.Height > 0 Then
                ControlPaint.DrawBorder3D(g, rect, If(pressed, Border3DStyle.SunkenOuter, Border3DStyle.RaisedInner))
            End If
        End Sub

    End Class

    ''' <summary>Flat headers: a plain fill with a thin line between the columns.</summary>
    Public Class FlatHeaderRenderer
        Inherits HeaderRenderer

        Friend Overrides Sub PaintBackground(ByVal g As Graphics, ByVal rect As Rectangle, ByVal pressed As Boolean)
            g.FillRectangle(If(pressed, SystemBrushes.ControlDark, SystemBrushes.Control), rect)
            g.DrawLine(SystemPens.ControlDark, rect.Right - 1, rect.Y, rect.Right - 1, rect.Bottom - 1)
            g.DrawLine(SystemPens.ControlDark, rect.X, rect.Bottom - 1, rect.Right - 1, rect.Bottom - 1)
        End Sub

    End Class

    ''' <summary>Colour of the insertion mark for rows dragged within a table; the project drags no
    ''' rows within tables, so it is only carried.</summary>
    Public Class DragDropRenderer
        Public Property ForeColor As Color = Color.Red
    End Class

End Namespace
