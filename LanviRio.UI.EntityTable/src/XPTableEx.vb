Imports LanviRio.Common.Helpers
Imports XPTable.Models

''' <summary>
''' Borderless table that switches to a flat header renderer and system colors in dark mode, and
''' adds whole-table selection commands and right-click row selection.
''' </summary>
Public Class XPTableEx
    Inherits XPTable.Models.Table

    Public Sub New()
        MyBase.new()
        Me.BorderStyle = Windows.Forms.BorderStyle.None
        If Common.Theme.ThemeHelper.IsDarkMode Then
            HeaderRenderer = New XPTable.Renderers.FlatHeaderRenderer
            ForeColor = SystemColors.WindowText
            BackColor = SystemColors.Window
            GridColor = SystemColors.WindowFrame
            BorderColor = SystemColors.ActiveBorder
            HeaderRenderer.ForeColor = SystemColors.ActiveCaptionText
        End If
    End Sub

    Public Sub SelectAllTable()
        Me.Focus()
        TableModel.Selections.Clear()
        ' The selection is cleared and then rebuilt as a single block that starts at the first
        ' cell and spans every row and column.
        TableModel.Selections.SelectCells(0, 0, TableModel.Rows.Count, ColumnModel.Columns.Count)
    End Sub

    ''' <summary>
    ''' Records the index of each selected row, clears the selection, then selects every other
    ''' row through its first cell. For example, with four rows and rows 1 and 3 selected, rows
    ''' 0 and 2 end up selected.
    ''' </summary>
    Public Sub ReverseSelection()
        Me.Focus()
        Dim l As New List(Of Integer)
        For i As Integer = 0 To SelectedItems.Length - 1
            l.Add(SelectedItems(i).Index)
        Next
        TableModel.Selections.Clear()
        For i As Integer = 0 To TableModel.Rows.Count - 1
            If Not l.Contains(TableModel.Rows(i).Index) Then
                TableModel.Selections.AddCell(i, 0)
            End If
        Next
    End Sub

    Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' A right click with at most one row selected moves the selection to the row under the
        ' pointer, selecting it through its first cell. A click outside any cell leaves
        ' nothing selected, and a selection of several rows is kept.
        If e.Button = Windows.Forms.MouseButtons.Right And TableModel IsNot Nothing AndAlso SelectedItems.Length <= 1 Then
            Me.Focus()
            TableModel.Selections.Clear()
            If CellAt(e.X, e.Y) IsNot Nothing Then
                TableModel.Selections.SelectCell(New CellPos(CellAt(e.X, e.Y).Row.Index, 0))
            End If
        End If
    End Sub

End Class
