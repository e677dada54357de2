Imports LanviRio.Common

Public Class PrintEntitySummaryPropertyGrid

    Inherits PropertyGrid

    ''' <summary>
    ''' SelectedObject must be a PrintEntitySummary or the cast throws. Only the property that
    ''' was just edited is checked, and a Name or Description longer than 255 characters is cut
    ''' to 255 with Limit.
    ''' </summary>
    Private Sub ValidatePropertyValueChanged(s As Object, e As PropertyValueChangedEventArgs) Handles MyBase.PropertyValueChanged
        Dim summary = CType(SelectedObject, Domain.PrintEntitySummary.PrintEntitySummary)
        If e.ChangedItem.PropertyDescriptor.Name = "Name" AndAlso summary.Name.Length > 255 Then summary.Name = summary.Name.Limit(255)
        If e.ChangedItem.PropertyDescriptor.Name = "Description" AndAlso summary.Description.Length > 255 Then summary.Description = summary.Description.Limit(255)
    End Sub

End Class
