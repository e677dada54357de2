Imports System.Reflection
Imports LanviRio.UI.Components

''' <summary>
''' Edits a TimeOnly property with a time-only up-down picker whose check box tells whether a
''' time is set. The picker is loaded from the property before its handler is attached. After
''' that, each value change is converted back and written to the object through the stored
''' property and object fields.
''' </summary>
Public Class TimeDynamicEditor
    Inherits BaseDynamicEditor

    Private dtp As DateTimePicker
    Private p As PropertyInfo
    Private obj As Object

    Public Sub New(txtHelp As TextBox)
        MyBase.New(txtHelp)
    End Sub

    Public Overrides Sub AddToTableLayoutPanel(tbl As TableLayoutPanel, att As Attribute, p As PropertyInfo, obj As Object)
        Me.p = p
        Me.obj = obj

        Dim attribute As TimeDynamicEditorAttribute = att
        Dim row As Integer = tbl.RowCount - 1
        Dim lblField As Label = GetNewFieldLabel(attribute.ClassName, attribute.PropertyName)

        dtp = New DateTimePickerEx
        dtp.Dock = DockStyle.Fill
        dtp.Margin = New Padding(2, 4, 2, 5)
        dtp.AllowDrop = False
        dtp.Format = DateTimePickerFormat.Time
        dtp.ShowUpDown = True
        ' The check box marks whether a time is set. When it is unchecked, Nothing is written
        ' back instead of a time.
        dtp.ShowCheckBox = True

        tbl.Controls.Add(lblField, 0, row)
        tbl.Controls.Add(dtp, 1, row)

        AddControlDescription(dtp, attribute.ClassName, attribute.PropertyName)

        tbl.RowCount += 1

        Dim v As TimeOnly = p.GetValue(obj)
        ' Comparing a TimeOnly with Nothing tests for its default value, midnight. A stored
        ' 00:00:00 therefore shows as unchecked.
        If v = Nothing Then
            dtp.Checked = False
        Else
            dtp.Checked = True
            ' The fixed date only carries the time. For 14:30:05 the picker gets 1 January
            ' 2000 14:30:05, and the date part is dropped again when the value is read back.
            dtp.Value = New DateTime(2000, 1, 1, v.Hour, v.Minute, v.Second)
        End If

        AddHandler dtp.ValueChanged, AddressOf DateValueChanged
        AddHandler dtp.Enter, AddressOf Enter 'put help text into texbox "control help"
    End Sub

    Private Sub DateValueChanged(sender As Object, e As EventArgs)
        If dtp.Checked Then
            ' FromDateTime keeps only the time of day, so the picker's placeholder date never
            ' reaches the property.
            p.SetValue(obj, TimeOnly.FromDateTime(dtp.Value))
        Else
            p.SetValue(obj, Nothing)
        End If
    End Sub

End Class

Public Class TimeDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    Public Sub New(className As String, propertyName As String)
        MyBase.New(className, propertyName)
    End Sub
End Class
