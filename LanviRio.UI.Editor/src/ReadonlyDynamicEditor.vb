Imports LanviRio.UI.Components.Controls.ExtendedBasis


''' <summary>
''' Shows a property's value in a read-only text box beside its label. The value is read once,
''' when the row is built, and nothing is ever written back. Later changes to the object
''' therefore do not appear in the box.
''' </summary>
Public Class ReadonlyDynamicEditor
    Inherits BaseDynamicEditor

    Private txt As TextBox

    Public Sub New(txtHelp As TextBox)
        MyBase.New(txtHelp)
    End Sub

    Public Overrides Sub AddToTableLayoutPanel(tbl As TableLayoutPanel, att As Attribute, p As System.Reflection.PropertyInfo, obj As Object)

        Dim attribute As ReadonlyDynamicEditorAttribute = att
        ' The row fills the table's last row, and the table grows by one row only after both
        ' controls are placed.
        Dim row As Integer = tbl.RowCount - 1
        Dim lblField As Label = GetNewFieldLabel(attribute.ClassName, attribute.PropertyName)

        txt = New TextBoxReadOnly()
        txt.Dock = DockStyle.Fill
        txt.Margin = New Padding(2, 4, 2, 5)
        txt.Multiline = False
        txt.ReadOnly = True
        txt.BorderStyle = BorderStyle.FixedSingle

        tbl.Controls.Add(lblField, 0, row)
        tbl.Controls.Add(txt, 1, row)

        AddControlDescription(txt, attribute.ClassName, attribute.PropertyName)

        tbl.RowCount += 1

        ' The property value must not be Nothing here, since ToString is called on it
        ' directly.
        Dim v As Object = p.GetValue(obj)
        txt.Text = v.ToString()
        AddHandler txt.Enter, AddressOf Enter 'put help text into texbox "control help"
    End Sub

End Class

Public Class ReadonlyDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    Public Sub New(className As String, propertyName As String)
        MyBase.New(className, propertyName)
    End Sub

End Class
