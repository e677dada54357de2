Imports LanviRio.Domain.PrintEntityLabelsheet
Imports LanviRio.Common

Public Class LabelSheetPropertyGrid
    Inherits PropertyGrid

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' After Name or Category is edited in the grid, a value longer than 255 characters is passed
    ''' through Limit(255) and written back; SelectedObject must be a LabelSheet, or the cast
    ''' throws.
    ''' </summary>
    Private Sub ValidatePropertyValueChanged(s As Object, e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles MyBase.PropertyValueChanged
        Dim ld = DirectCast(SelectedObject, LabelSheet)
        If e.ChangedItem.PropertyDescriptor.Name = "Name" Then
            Dim maxLen As Integer = 255
            If ld.Name.Length > maxLen Then ld.Name = ld.Name.Limit(maxLen)
        End If
        If e.ChangedItem.PropertyDescriptor.Name = "Category" Then
            Dim maxLen As Integer = 255
            If ld.Category.Length > maxLen Then ld.Category = ld.Category.Limit(maxLen)
        End If
    End Sub
End Class
