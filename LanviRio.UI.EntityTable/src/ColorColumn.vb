Imports XPTable.Models
Imports XPTable.Renderers
Imports XPTable.Editors
Imports XPTable.Events

Imports LanviRio.Common.Helpers

''' <summary>
''' Column for cells whose data is a Color; it cannot be sorted or edited, and its cells are
''' drawn by ColorRenderer.
''' </summary>
Public Class ColorColumn
    Inherits XPTable.Models.Column

    ''' <summary>
    ''' Every constructor ends with Initialize, so the column is non-sortable however it is
    ''' created.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Initialize()
    End Sub

    Public Sub New(ByVal text As String)
        MyBase.New(text)
        Initialize()
    End Sub

    Public Sub New(ByVal text As String, ByVal width As Integer)
        MyBase.New(text, width)
        Initialize()
    End Sub

    Public Sub New(ByVal text As String, ByVal width As Integer, ByVal visible As Boolean)
        MyBase.New(text, width, visible)
        Initialize()
    End Sub

    Public Sub New(ByVal text As String, ByVal image As System.Drawing.Image)
        MyBase.New(text, image)
        Initialize()
    End Sub

    Public Sub New(ByVal text As String, ByVal image As System.Drawing.Image, ByVal width As Integer)
        MyBase.New(text, image, width)
        Initialize()
    End Sub

    Public Sub New(ByVal text As String, ByVal image As System.Drawing.Image, ByVal width As Integer, ByVal visible As Boolean)
        MyBase.New(text, image, width, visible)
        Initialize()
    End Sub

    Private Sub Initialize()
        Me.Sortable = False
    End Sub

    ''' <summary>
    ''' Returning Nothing for the editor and the editor name leaves the column without an
    ''' in-place editor.
    ''' </summary>
    Public Overrides Function CreateDefaultEditor() As ICellEditor
        Return Nothing
    End Function

    Public Overrides Function CreateDefaultRenderer() As ICellRenderer
        Return New ColorRenderer()
    End Function

    ''' <summary>
    ''' No comparer type is given, which matches the column being unsortable.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultComparerType() As Type
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides Function GetDefaultEditorName() As String
        Return Nothing
    End Function

    Public Overrides Function GetDefaultRendererName() As String
        Return "COLOR"
    End Function

End Class

Public Class ColorRenderer
    Inherits XPTable.Renderers.CellRenderer

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Draws a swatch of the cell's color, with a darker outline, over the base renderer's
    ''' background and borders. A cell whose data is not a Color, or is an empty Color, shows
    ''' only the base drawing.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As XPTable.Events.PaintCellEventArgs)

        Dim cell As XPTable.Models.Cell
        Dim curColor As System.Drawing.Color
        Dim outlineColor As System.Drawing.Color

        Dim rect As Rectangle
        Dim b As Brush, p As Pen
        Dim x As Integer, y As Integer, w As Integer, h As Integer

        ' Let the base renderer draw the borders / background    
        ' so that the renderer is consistent with the theme/style 
        MyBase.OnPaint(e)

        If e.Cell IsNot Nothing Then
            cell = e.Cell
            If TypeOf cell.Data Is System.Drawing.Color Then
                curColor = CType(cell.Data, System.Drawing.Color)
            Else
                Return ' cell.Data not set to Color object
            End If

            If curColor.IsEmpty Then
                'nothing to draw
            Else

                ' Compute cell rect from supplied column rect coordinates
                rect = ClientRectangle
                y = rect.Y
                x = rect.X
                ' One pixel is taken off the height and width because DrawRectangle with a
                ' one-pixel pen covers w + 1 by h + 1 pixels. For example, an 80 by 18 area is
                ' filled and outlined as 79 by 17, which keeps the outline inside the cell.
                h = rect.Height - 1
                w = rect.Width - 1

                ' Draw the color box
                outlineColor = ControlPaint.Dark(curColor, 0.5F)
                b = New SolidBrush(curColor)
                ' The outline color is the fill color darkened by half.
                p = New Pen(outlineColor, 1)
                e.Graphics.FillRectangle(b, New Rectangle(x, y, w, h))
                e.Graphics.DrawRectangle(p, x, y, w, h)
                p.Dispose()
                b.Dispose()

                ' Draw the focus rect if required
                If e.Enabled And e.Focused And _
                    e.Table.ShowSelectionRectangle Then

                    ControlPaint.DrawFocusRectangle(e.Graphics, rect)
                End If
            End If
        End If

    End Sub

End Class
