Imports LanviRio.Common
Imports LanviRio.Printing.Reporting.My.Resources
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityReport
Imports LanviRio.UI.Components
''' <summary>
''' Each edit made in the grid is checked after it is applied. A Name, Description or Title longer
''' than 255 characters is passed through Limit(255) and written back. Edits to any other property
''' are left as they are.
''' </summary>
Public Class PrintEntityReportPropertyGrid
    Inherits PropertyGrid

    ''' <summary>
    ''' SelectedObject must be a PrintEntityReport, or DirectCast throws an InvalidCastException
    ''' before any check runs.
    ''' </summary>
    Private Sub ValidatePropertyValueChanged(ByVal s As Object, _
            ByVal e As PropertyValueChangedEventArgs) Handles MyBase.PropertyValueChanged

        Dim report As PrintEntityReport = DirectCast(SelectedObject, PrintEntityReport)

        ' The switch matches on the descriptor name of the property just edited, so each edit
        ' re-checks only that one property.
        Select Case e.ChangedItem.PropertyDescriptor.Name
            Case "Name"
                If report.Name.Length > 255 Then
                    report.Name = report.Name.Limit(255)
                End If
            Case "Description"
                If report.Description.Length > 255 Then
                    report.Description = report.Description.Limit(255)
                End If
            Case "Title"
                If report.Title.Length > 255 Then
                    report.Title = report.Title.Limit(255)
                End If
        End Select
    End Sub
End Class


''' <summary>
''' This grid edits a single report column, where CustomHeaderText is the only property held to 255
''' characters.
''' </summary>
Public Class PrintEntityReportColumnPropertyGrid
    Inherits PropertyGrid

    Private Sub ValidatePropertyValueChanged(ByVal s As Object, _
            ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles MyBase.PropertyValueChanged
        ' SelectedObject must be a PrintEntityReportColumn, or DirectCast throws an
        ' InvalidCastException.
        Dim value As PrintEntityReportColumn = _
            DirectCast(SelectedObject, PrintEntityReportColumn)

        Select Case e.ChangedItem.PropertyDescriptor.Name
            Case "CustomHeaderText"
                If value.CustomHeaderText.Length > 255 Then
                    value.CustomHeaderText = value.CustomHeaderText.Limit(255)
                End If
        End Select
    End Sub
End Class
