Imports System.Reflection
Imports LanviRio.UI.Components

''' <summary>
''' Edits a date property with a checkbox date picker, where an unchecked box stands for no date.
''' </summary>
Public Class DateDynamicEditor
  Inherits BaseDynamicEditor

  Private dtp As DateTimePicker

  Public Sub New(ByVal txtHelp As TextBox)
    MyBase.New(txtHelp)
  End Sub

  Private p As PropertyInfo
  Private obj As Object

  Public Overrides Sub AddToTableLayoutPanel(ByVal tbl As System.Windows.Forms.TableLayoutPanel, att As System.Attribute, p As System.Reflection.PropertyInfo, obj As Object)
    Me.p = p
    Me.obj = obj
    Dim epAtt As DateDynamicEditorAttribute = att
    Dim row As Integer = tbl.RowCount - 1
    Dim lblCurId As Label = GetNewFieldLabel(epAtt.ClassName, epAtt.PropertyName)

    dtp = New DateTimePickerEx()
    dtp.Dock = DockStyle.Fill
    dtp.Margin = New Padding(2, 4, 2, 5)
    dtp.AllowDrop = False
    dtp.Format = DateTimePickerFormat.Short
    dtp.ShowUpDown = True
    dtp.ShowCheckBox = True
    tbl.Controls.Add(lblCurId, 0, row)
    tbl.Controls.Add(dtp, 1, row)
    AddControlDescription(Me.dtp, epAtt.ClassName, epAtt.PropertyName)

    tbl.RowCount += 1

    ' Comparing a Date with Nothing compares it with the default Date value (January 1 of year
    ' 1), so a property holding that value shows as unchecked and the picker keeps its own
    ' current date.
    Dim val As Date = p.GetValue(obj)
    If val = Nothing Then
      dtp.Checked = False
    Else
      dtp.Checked = True
      dtp.Value = val
    End If

    ' Handlers are attached only after the initial state is set, so loading does not write back.
    AddHandler dtp.ValueChanged, AddressOf DateValueChanged
    AddHandler dtp.Enter, AddressOf Enter
  End Sub

  Private Sub DateValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Unchecking writes Nothing, which a Date property receives as its default value, matching
    ' the unchecked test on load.
    If dtp.Checked Then
      p.SetValue(obj, dtp.Value)
    Else
      p.SetValue(obj, Nothing)
    End If
  End Sub

End Class

Public Class DateDynamicEditorAttribute
  Inherits BaseDynamicEditorAttribute

  Sub New(ByVal className As String, ByVal propertyName As String)
    MyBase.New(className, propertyName)
  End Sub

End Class
