Imports LanviRio.Common

Public Class PrintEntitySummaryRowPropertyGrid

    Inherits PropertyGrid

    Private Sub ValidatePropertyValueChanged(s As Object, e As PropertyValueChangedEventArgs) Handles MyBase.PropertyValueChanged
        ' SelectedObject must be a PrintEntitySummaryRow or the cast throws. After
        ' CustomHeaderText is edited, a value longer than 255 characters is cut to 255.
        Dim row = CType(SelectedObject, Domain.PrintEntitySummary.PrintEntitySummaryRow)
        If e.ChangedItem.PropertyDescriptor.Name = "CustomHeaderText" AndAlso row.CustomHeaderText.Length > 255 Then row.CustomHeaderText = row.CustomHeaderText.Limit(255)
    End Sub

End Class
