Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Library.Content
''' <summary>
''' Content provider to handle text content
''' </summary>
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1815:OverrideEqualsAndOperatorEqualsOnValueTypes")>
Public Class TextContent
    Implements IContent

    ''' <summary>
    ''' Delegates to the other constructor, so Text starts as Nothing while Font is still set to the
    ''' system default font.
    ''' </summary>
    Public Sub New()
        Me.New(Nothing)
    End Sub
    Public Sub New(text As String)
        Me.Text = text
        Me.Font = SystemFonts.DefaultFont
    End Sub

    ''' <summary>
    ''' Gets or sets the Text to be drawn
    ''' </summary>
    Public Property Text As String
    ''' <summary>
    ''' Gets or sets the Brush to be used for drawing text
    ''' </summary>
    Public Property Brush As Brush = Brushes.Black
    ''' <summary>
    ''' Gets or sets the Font to be used for drawing text
    ''' </summary>
    Public Property Font As Font
    ''' <summary>
    ''' Gets or sets, whether to draw a border around the region or not
    ''' </summary>
    Public Property ShowBorder As Boolean = False
    ''' <summary>
    ''' Gets or sets, whether to resize the text to fit into region or not
    ''' </summary>
    Public Property SizeToFit As Boolean = False

    ''' <summary>
    ''' Horizontal and vertical placement of the text inside the draw rectangle; Draw passes them to
    ''' StringFormat as Alignment and LineAlignment.
    ''' </summary>
    Public Property AlignmentH As StringAlignment = StringAlignment.Near
    Public Property AlignmentV As StringAlignment = StringAlignment.Near

    ''' <summary>
    ''' Draws the text using the graphics instance within the specified area
    ''' </summary>
    Public Sub Draw(g As Graphics, r As RectangleF) Implements IContent.Draw
        If ShowBorder Then
            Dim p As Pen = New Pen(Brushes.Black)
            p.DashStyle = DashStyle.Dot
            g.DrawRectangle(p, r.Left, r.Top, r.Width, r.Height)
            p.Dispose()
        End If

        Dim f As Font = Me.Font
        ' With SizeToFit a shrunk copy of the font is used for this draw only; the Font property
        ' itself is left unchanged.
        If SizeToFit Then
            f = AutoSizeFont(g, r)
        End If

        Dim sf As New StringFormat
        sf.Alignment = AlignmentH
        sf.LineAlignment = AlignmentV
        g.DrawString(Me.Text, f, Me.Brush, r, sf)
        sf.Dispose()
        If SizeToFit Then
            f.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Calculates the font size into draw region
    ''' </summary>
    Private Function AutoSizeFont(g As Graphics, r As RectangleF) As Font
        ' The text is measured at the configured font, and the smaller of the height and width
        ' ratios is taken so both dimensions fit inside r.
        Dim sz As SizeF = g.MeasureString(Me.Text, Me.Font)

        Dim ratioHeight As Single = r.Height / sz.Height
        Dim ratioWidth As Single = r.Width / sz.Width

        Dim ratio As Single = ratioHeight
        If (ratioWidth < ratio) Then
            ratio = ratioWidth
        End If

        ' Capping the ratio at 1 means text only ever shrinks. Example: 12 pt text measuring 200
        ' by 20 in a 100 by 40 area gives ratios 2 and 0.5, so ratio 0.5 and 6 pt.
        If ratio > 1 Then
            ratio = 1
        End If

        Dim ptSize As Single = Me.Font.Size * ratio
        ' A floor of 1 point keeps the Font constructor from getting a zero or near-zero size when
        ' the text is very long or the area very small.
        If ptSize < 1 Then
            ptSize = 1
        End If

        Return New Font(Me.Font.FontFamily, ptSize, Me.Font.Style)
    End Function

End Class
End Namespace
