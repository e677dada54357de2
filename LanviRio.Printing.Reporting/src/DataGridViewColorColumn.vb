''' <summary>
''' Column for colour fields: its cells hold a Color and show it as a swatch filling the cell.
''' DataGridViewPrint recognises the column and prints the swatch the same way.
''' </summary>
Public Class DataGridViewColorColumn
    Inherits DataGridViewTextBoxColumn

    Public Sub New()
        CellTemplate = New DataGridViewColorCell
    End Sub

    Private Class DataGridViewColorCell
        Inherits DataGridViewTextBoxCell

        Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)
            ' The background and border are painted as usual, without the colour's text.
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, Nothing, errorText, cellStyle, advancedBorderStyle, paintParts And Not DataGridViewPaintParts.ContentForeground)
            If TypeOf value Is Color Then
                Using b As New SolidBrush(DirectCast(value, Color))
                    graphics.FillRectangle(b, Rectangle.Inflate(cellBounds, -2, -2))
                End Using
            End If
        End Sub
    End Class

End Class
