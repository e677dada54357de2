Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.UI.Editor.Manifest

''' <summary>
''' Shows a boolean property as a checkbox and writes every toggle straight back to the property
''' through reflection.
''' </summary>
Public Class BooleanDynamicEditor
    Inherits BaseDynamicEditor
    ''' <summary>
    ''' A simple checkbox that shows the boolean value.
    ''' </summary>
    ''' <remarks></remarks>
    Private chkValue As System.Windows.Forms.CheckBox
    Private p As System.Reflection.PropertyInfo
    Private obj As Object

    Public Sub New(txtHelp As System.Windows.Forms.TextBox)
        MyBase.New(txtHelp)
    End Sub

    Public Overrides Sub AddToTableLayoutPanel(tbl As System.Windows.Forms.TableLayoutPanel, att As System.Attribute, p As System.Reflection.PropertyInfo, obj As Object)
        Me.p = p
        Me.obj = obj
        Dim batt As BooleanDynamicEditorAttribute = CType(att, BooleanDynamicEditorAttribute)
        ' Follows the same row rule as the other editors: the row goes at RowCount - 1, then
        ' RowCount is raised by one.
        Dim nextPos As Integer = tbl.RowCount - 1
        Dim lbl As Label = MyBase.GetNewFieldLabel(batt.ClassName, batt.PropertyName)

        Me.chkValue = New System.Windows.Forms.CheckBox()
        Me.chkValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkValue.Margin = New System.Windows.Forms.Padding(2, 4, 2, 5)

        tbl.Controls.Add(lbl, 0, nextPos)
        tbl.Controls.Add(chkValue, 1, nextPos)
        MyBase.AddControlDescription(chkValue, batt.ClassName, batt.PropertyName)
        tbl.RowCount += 1

        ' The value read through reflection is converted to Boolean at runtime.
        Me.chkValue.Checked = p.GetValue(obj)

        ' The handler is attached after the initial value is set, so loading the checkbox does not
        ' write the value back.
        AddHandler Me.chkValue.CheckedChanged, AddressOf CheckboxValueChanged
        AddHandler Me.chkValue.Enter, AddressOf MyBase.Enter

    End Sub

    ''' <summary>
    ''' Runs on every change, so the edited object is updated at once. This class has no separate
    ''' save step.
    ''' </summary>
    Private Sub CheckboxValueChanged(sender As Object, e As EventArgs)
        p.SetValue(obj, chkValue.Checked)
    End Sub

End Class
