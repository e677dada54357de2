Imports System.Reflection
Imports LanviRio.UI.Components

''' <summary>
''' Edits a colour property: the picker shows the value read through p from obj, and every
''' ColorChanged writes the picked colour straight back through the same PropertyInfo.
''' </summary>
Public Class ColorDynamicEditor
  Inherits BaseDynamicEditor

  Private colPicker As ColorField

  Public Sub New(ByVal txtHelp As TextBox)
    MyBase.New(txtHelp)
  End Sub

  ''' <summary>
  ''' p and obj are kept from AddToTableLayoutPanel so the change handler can write back; they are
  ''' Nothing until that method has run.
  ''' </summary>
  Private p As PropertyInfo
  Private obj As Object

  Public Overrides Sub AddToTableLayoutPanel(ByVal tbl As System.Windows.Forms.TableLayoutPanel, att As System.Attribute, p As System.Reflection.PropertyInfo, obj As Object)
    Me.p = p
    Me.obj = obj
    Dim epAtt As ColorDynamicEditorAttribute = att
    ' The panel's last row is filled here and RowCount is then raised, so the next editor again
    ' finds an empty last row.
    Dim row As Integer = tbl.RowCount - 1
    Dim lblCurId As Label = GetNewFieldLabel(epAtt.ClassName, epAtt.PropertyName)
    colPicker = New ColorField()
    colPicker.Dock = DockStyle.Fill
    colPicker.Margin = New Padding(2, 4, 2, 5)
    tbl.Controls.Add(lblCurId, 0, row)
    tbl.Controls.Add(colPicker, 1, row)
    AddControlDescription(Me.colPicker, epAtt.ClassName, epAtt.PropertyName)
    tbl.RowCount += 1
    ' The stored colour is loaded before the handlers are attached, so loading it does not write
    ' it back to obj.
    colPicker.Color = p.GetValue(obj)
    AddHandler colPicker.ColorChanged, AddressOf DateValueChanged
    AddHandler colPicker.Enter, AddressOf Enter
  End Sub

  Private Sub DateValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    p.SetValue(obj, colPicker.Color)
  End Sub

End Class

Public Class ColorDynamicEditorAttribute
  Inherits BaseDynamicEditorAttribute

  Sub New(ByVal className As String, ByVal propertyName As String)
    MyBase.New(className, propertyName)
  End Sub

End Class
