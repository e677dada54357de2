Imports System.Reflection
Imports LanviRio.Common

Public Class ConditionPropertyGrid
    Inherits PropertyGrid

    ''' <summary>
    ''' After each committed edit, a string property whose value exceeds 255 characters is read back
    ''' by reflection and rewritten through Limit(255); other property types, null strings and
    ''' values of 255 or fewer characters are left as they are.
    ''' </summary>
    Private Sub ValidatePropertyValueChanged(s As Object, e As PropertyValueChangedEventArgs) Handles Me.PropertyValueChanged
        Dim obj = SelectedObject
        Dim pi As PropertyInfo = obj.GetType().GetProperty(e.ChangedItem.PropertyDescriptor.Name)

        If e.ChangedItem.PropertyDescriptor.PropertyType Is GetType(String) Then
            Dim val = CStr(pi.GetValue(obj))
            If Not val Is Nothing Then
                If val.Length > 255 Then pi.SetValue(obj, val.Limit(255))
            End If
        End If

    End Sub
End Class
