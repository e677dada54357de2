Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Imports LanviRio.Common.Language

''' <summary>
''' Represents a ToolStrip with a footer text
''' </summary>
Public Class ToolStripEx : Inherits ToolStrip

#Region "Constructor"

    ''' <summary>
    ''' The padding reserves 25 pixels at the bottom for the footer text and 6 at the right for the
    ''' edge separator. Items are laid out inside it, so the two drawings do not overlap them.
    ''' FooterText starts as "Test".
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Set the default toolstrip settings
        Me.GripStyle = ToolStripGripStyle.Hidden
        Me.Padding = New Padding(0, 0, 6, 25)
        Me.FooterText = "Test"
    End Sub

#End Region

#Region " Protected Overrides Sub OnHandleCreated(e As EventArgs) "

    ''' <summary>
    ''' Mono's ToolStripPanel keeps a strip at its padding height instead of sizing it to its items,
    ''' and places strips added before the form was shown only when one of them changes bounds.
    ''' Once its handle exists the strip takes the height of its tallest item (where AutoSize works
    ''' this is the height it already has).
    ''' </summary>
    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        Dim itemsHeight As Integer = Me.Items.Cast(Of ToolStripItem).Select(Function(i) i.GetPreferredSize(Size.Empty).Height + i.Margin.Vertical).DefaultIfEmpty(0).Max() + Me.Padding.Vertical
        Me.Height = itemsHeight - 1
        Me.Height = itemsHeight
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Visible and serialized in the designer. OnPaint draws it centered in the bottom padding
    ''' band.
    ''' </summary>
    <Browsable(True)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property FooterText As String

#End Region

#Region " Protected Overloads Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs) "

    ''' <summary>
    ''' The base paint runs first, so the footer text and the separator are drawn on top of the
    ''' background and the items.
    ''' </summary>
    Protected Overloads Overrides Sub OnPaint(e As PaintEventArgs)

        ' Call the base function to draw all the toolstrip items
        MyBase.OnPaint(e)

        ' Draw the additional information (text)
        DrawFooterText(e)

        ' Draw the edge seperator
        DrawEdgeSeperatorRight(e)
    End Sub

#End Region

#Region " Private Sub DrawEdgeSeperatorRight(e As System.Windows.Forms.PaintEventArgs) "

    ''' <summary>
    ''' The local names are swapped: y holds the horizontal position, x the vertical one, w the
    ''' height and h the width. For a 200x60 strip, Rectangle(y, x, h, w) becomes X 194, Y 0, width
    ''' 4, height 63.
    ''' </summary>
    Private Sub DrawEdgeSeperatorRight(e As PaintEventArgs)
        Dim g As Graphics
        Dim x As Integer
        Dim y As Integer
        Dim w As Integer
        Dim h As Integer
        Dim dummySeparator As ToolStripSeparator

        ' Get the graphics area
        g = e.Graphics

        ' calculate the position, width and height
        x = 0
        y = Me.Width - Me.Padding.Right
        w = Me.Height + 3
        h = Me.Padding.Right - 2

        ' Set the pageunit of graphics object. This change only this graphic object (and not all)!
        e.Graphics.PageUnit = GraphicsUnit.Pixel

        ' Create a dummy separator which is vertical
        dummySeparator = New ToolStripSeparator()
        ' The separator is never added to the strip. RenderSeparatorInternal reads only its type
        ' and IsOnDropDown.
        dummySeparator.Height = Me.Height + 50
        dummySeparator.Width = e.ClipRectangle.Width
        RenderSeparatorInternal(g, dummySeparator, New Rectangle(y, x, h, w), True)
    End Sub

#End Region

#Region " Private Sub RenderSeparatorInternal(g As System.Drawing.Graphics, item As System.Windows.Forms.ToolStripItem, bounds As System.Drawing.Rectangle, vertical As Boolean) "

    ''' <summary>
    ''' Draws a two-tone separator in the ProfessionalColors dark and light shades. A vertical one
    ''' is a dark line with a light line one pixel to the right and one pixel lower. A horizontal
    ''' one is a dark line with an optional light line just below it.
    ''' </summary>
    Private Sub RenderSeparatorInternal(g As Graphics, item As ToolStripItem, bounds As Rectangle, vertical As Boolean)
        Dim _isVerticalSeparator As Boolean = TypeOf item Is ToolStripSeparator
        Dim _isDoubleLineHorizontalSeparator As Boolean = False
        Dim topPen As Pen
        Dim bottomPen As Pen
        Dim penX As Integer

        If _isVerticalSeparator Then
            If vertical Then
                'For vertical separators, center in the middle.
                If Not item.IsOnDropDown Then
                    ' Together with the Inflate below, this trims 5 pixels from each end. A
                    ' 63-high band at Y 0 becomes Y 5 with height 53, so the lines run from 5 to
                    ' about 57.
                    bounds.Y += 3
                    bounds.Height = Math.Max(0, bounds.Height - 6)
                End If
            Else
                _isDoubleLineHorizontalSeparator = True
            End If
        End If

        topPen = New Pen(ProfessionalColors.SeparatorDark)
        bottomPen = New Pen(ProfessionalColors.SeparatorLight)

        If vertical Then
            'For vertical separators, center in the middle.
            If bounds.Height >= 4 Then
                bounds.Inflate(0, -2)
            End If

            Dim _shouldUseSystemColors As Integer = 0
            topPen = If(_shouldUseSystemColors <> 0, bottomPen, topPen)
            bottomPen = If(_shouldUseSystemColors <> 0, topPen, bottomPen)

            ' With X 194 and Padding.Right 6, the dark line is at 198 and the light line at 199,
            ' the last two pixel columns of a 200-wide strip.
            penX = bounds.X + MyBase.Padding.Right - 2
            g.DrawLine(topPen, penX, bounds.Top, penX, bounds.Bottom - 1)
            'Now draw the bottom half 
            penX += 1
            g.DrawLine(bottomPen, penX, bounds.Top + 1, penX, bounds.Bottom)
        Else
            'Move in the top.
            If _isDoubleLineHorizontalSeparator Then
                'For a double line squeeze it in a pixel.
                If bounds.Width >= 4 Then
                    bounds.Inflate(-2, 0)
                End If
            End If
            'Y should be in the center.
            Dim y As Integer = CInt(bounds.Height / 2)
            'Draw the top half
            g.DrawLine(topPen, bounds.Left, y, bounds.Right - 1, y)
            'now draw the bottom half in the next line.
            If Not _isVerticalSeparator OrElse _isDoubleLineHorizontalSeparator Then
                ' The second line is drawn only for a plain item or a double-line separator. It
                ' sits one pixel lower and starts one pixel further right.
                y += 1
                g.DrawLine(bottomPen, bounds.Left + 1, y, bounds.Right - 1, y)
            End If
        End If

        topPen.Dispose()
        bottomPen.Dispose()
    End Sub

#End Region

#Region " Private Sub DrawFooterText(e As PaintEventArgs) "

    ''' <summary>
    ''' For drawing on the visible region
    ''' </summary>
    Private Sub DrawFooterText(e As PaintEventArgs)
        ' The locals are swapped here as well. The band is X 0, Y Height - Padding.Bottom, width
        ' Width - 2, height Padding.Bottom - 1. For a 200x60 strip that is Y 35, 198 wide and 24
        ' high.
        Dim g As Graphics
        Dim x As Integer
        Dim y As Integer
        Dim w As Integer
        Dim h As Integer
        Dim sF As StringFormat
        Dim textSize As Size

        ' Get the graphics area
        g = e.Graphics

        ' calculate the position, width and height
        x = Me.Height - Me.Padding.Bottom
        y = 0
        w = Me.Padding.Bottom - 1
        h = Me.Width - 2

        ' Create the string format
        sF = New StringFormat()
        sF.LineAlignment = System.Drawing.StringAlignment.Center
        ' The text is centered both ways in the band. It is drawn only when the strip is wider
        ' than 1.1 times the text width, which is measured in the regular small caption font even
        ' though the bold version is drawn. A 100-pixel text needs a strip wider than 110.
        sF.Alignment = StringAlignment.Center

        ' Determine the size of the string
        textSize = TextRenderer.MeasureText(Me.FooterText, SystemFonts.SmallCaptionFont)

        ' Draw Text in gray
        If Me.Width > textSize.Width * 1.1 Then
            ' If it is visible then draw it
            Using footerFont As New Font(SystemFonts.SmallCaptionFont, FontStyle.Bold), footerBrush As New SolidBrush(Color.Gray)
                g.DrawString(Me.FooterText, footerFont, footerBrush, New RectangleF(CType(y, Single), CType(x, Single), CType(h, Single), CType(w, Single)), sF)
            End Using
        End If

        sF.Dispose()
    End Sub

#End Region

End Class
