Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing
Public Class ListviewEx
    Inherits ListView

    Public Sub New()
        MyBase.New()

    End Sub

    Private Sub ScaleListViewColumns(ByVal listview As ListView, ByVal factor As Drawing.SizeF)
        For Each clmHeader As ColumnHeader In listview.Columns
            clmHeader.Width = CInt(clmHeader.Width * factor.Width)
        Next
    End Sub
    ''' <summary>
    ''' The base scales only the control's bounds during automatic scaling, so column widths are
    ''' multiplied by the horizontal factor afterwards, for example 100 at 1.25 becomes 125.
    ''' </summary>
    Protected Overrides Sub ScaleControl(ByVal factor As SizeF, ByVal specified As BoundsSpecified)
        MyBase.ScaleControl(factor, specified)
        ScaleListViewColumns(Me, factor)
    End Sub

    ''' <summary>
    ''' Does nothing for an empty list or a negative index; an index past the end is clamped to the
    ''' last item, so 7 with 5 items selects index 4. With MultiSelect on, existing selections
    ''' remain.
    ''' </summary>
    Public Sub SetFocusOrLast(ByVal index As Integer)
        If Items.Count > 0 And index >= 0 Then
            If (index > Items.Count - 1) Then
                index = Items.Count - 1
            End If
            Items(index).Selected = True
            Items(index).Focused = True
        End If
    End Sub
End Class
