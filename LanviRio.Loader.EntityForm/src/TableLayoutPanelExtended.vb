Imports LanviRio.Domain.Entity

''' <summary>
''' A table layout that draws a thin line along the bottom edge of every cell, forming row dividers.
''' </summary>
Public Class TableLayoutPanelExtended : Inherits TableLayoutPanel
    ''' <summary>
    ''' Created once and reused for every cell paint.
    ''' </summary>
    Private ReadOnly pen As Pen = New Pen(SystemColors.ControlLight, 0.5!)


    Public Sub New()
        BackColor = Color.Transparent
        DoubleBuffered = True
    End Sub


    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            pen.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub


    ' Option A: Tijdens het tekenen van elke cel
    Protected Overrides Sub OnCellPaint(e As TableLayoutCellPaintEventArgs)
        ' The base paints first, so the line lands on top; a cell at Y 0 with height 20 gets its
        ' line at y 19.
        MyBase.OnCellPaint(e)

        ' Teken per cel een (onderste) horizontale lijn
        e.Graphics.DrawLine(pen, e.CellBounds.X, e.CellBounds.Y + e.CellBounds.Height - 1,
                            e.CellBounds.X + e.CellBounds.Width, e.CellBounds.Y + e.CellBounds.Height - 1)
    End Sub
End Class
