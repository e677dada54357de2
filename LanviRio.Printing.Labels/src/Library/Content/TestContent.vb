Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Library.Content
''' <summary>
''' Content provider used to display a recognisable box outlining the area in which content is drawn to
''' </summary>
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1815:OverrideEqualsAndOperatorEqualsOnValueTypes")>
Public Class TestContent
    Implements IContent

    ''' <summary>
    ''' Fills the area in WhiteSmoke, then draws a dotted outline, both diagonals and a horizontal
    ''' centre line, so the exact bounds and middle of the region are visible on screen or paper.
    ''' </summary>
    Public Sub Draw(g As Graphics, r As RectangleF) Implements IContent.Draw
        g.FillRectangle(Brushes.WhiteSmoke, r)
        Using p As Pen = New Pen(Brushes.Black)
            p.DashStyle = DashStyle.Dot

            g.DrawRectangle(p, r.Left, r.Top, r.Width, r.Height)
            g.DrawLine(p, r.Left, r.Top, r.Right, r.Bottom)
            g.DrawLine(p, r.Right, r.Top, r.Left, r.Bottom)
            ' Vertical midpoint of the area: with Top 10 and Height 40, halftop is 10 + 20 = 30.
            Dim halftop As Single = r.Height / 2 + r.Top
            g.DrawLine(p, r.Left, halftop, r.Right, halftop)
        End Using
    End Sub
End Class
End Namespace
