Imports LanviRio.Common.XmlSettings

Public Class ColumnWidthBox
    Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Handed unchanged to the width dialog, which edits it in place; the box then reads the width
    ''' back from its first column.
    ''' </summary>
    Public Property Columns As EntityListColumnCollectionEditor

    Private Sub BtnEditWidthClick(sender As Object, e As EventArgs) Handles BtnEditWidth.Click
        Using frmWidth As New FrmColumnWidthDesigner
            frmWidth.Columns = Me.Columns
            ' Must run after Columns is assigned, so the dialog loads this collection's columns.
            frmWidth.LoadColumns()
            frmWidth.ShowDialog()
            ' The box changes only when the dialog reports a change; closing without edits keeps
            ' the current value.
            If frmWidth.IsDirty Then
                ' First throws when the collection is empty.
                Dim width As Integer = frmWidth.Columns.ColumnsMutable.First.Width

                ' Assigning NumericUpDown.Value outside Minimum to Maximum throws, so the width is
                ' clamped: with Maximum 1000, a width of 1500 shows as 1000.
                If width > NupUpDown.Maximum Then
                    NupUpDown.Value = NupUpDown.Maximum
                    Exit Sub
                End If


                If width < NupUpDown.Minimum Then
                    NupUpDown.Value = NupUpDown.Minimum
                    Exit Sub
                End If

                NupUpDown.Value = frmWidth.Columns.ColumnsMutable.First.Width
            End If
        End Using
    End Sub

    Private Sub ColumnWidthBox_Layout(sender As Object, e As LayoutEventArgs) Handles Me.Layout
        ' Keeps the button as tall as the numeric box whenever the layout runs.
        BtnEditWidth.Height = NupUpDown.Height
    End Sub
End Class
