Imports LanviRio.UI.Components

''' <summary>
''' Edits a floating-point property with a DoubleBox limited by the attribute's Min and Max,
''' writing every ValueChanged straight back through the stored PropertyInfo.
''' </summary>
Public Class DoubleDynamicEditor
  Inherits BaseDynamicEditor

  Private txtDbl As DoubleBox

  Public Sub New(ByVal txtHelp As TextBox)
    MyBase.New(txtHelp)
  End Sub

  Private p As Reflection.PropertyInfo
  Private obj As Object

  Public Overrides Sub AddToTableLayoutPanel(ByVal tbl As System.Windows.Forms.TableLayoutPanel, att As System.Attribute, p As System.Reflection.PropertyInfo, obj As Object)
    Me.p = p
    Me.obj = obj
    Dim epAtt As DoubleDynamicEditorAttribute = att
    Dim row As Integer = tbl.RowCount - 1
    Dim lblName As Label = GetNewFieldLabel(epAtt.ClassName, epAtt.PropertyName)

    txtDbl = New DoubleBox()
    txtDbl.Dock = DockStyle.Fill
    txtDbl.Margin = New Padding(2, 4, 2, 5)
    ' The limits are copied from the attribute before the stored value is loaded below.
    txtDbl.Maximum = epAtt.Max
    txtDbl.Minimum = epAtt.Min
    txtDbl.BorderStyle = BorderStyle.FixedSingle

    tbl.Controls.Add(lblName, 0, row)
    tbl.Controls.Add(txtDbl, 1, row)
    AddControlDescription(Me.txtDbl, epAtt.ClassName, epAtt.PropertyName)
    tbl.RowCount += 1

    ' The stored value is loaded before ValueChanged is attached, so loading it does not write
    ' back to obj.
    txtDbl.Value = p.GetValue(obj)
    AddHandler txtDbl.ValueChanged, AddressOf DoubleValueChanged
    AddHandler txtDbl.Enter, AddressOf Enter
  End Sub

  ''' <summary>
  ''' Each ValueChanged writes at once; this editor has no separate confirm step.
  ''' </summary>
  Private Sub DoubleValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    p.SetValue(obj, txtDbl.Value)
  End Sub

End Class

''' <summary>
''' Carries the bounds that the editor hands to DoubleBox as Minimum and Maximum.
''' </summary>
Public Class DoubleDynamicEditorAttribute
  Inherits BaseDynamicEditorAttribute

  Sub New(ByVal className As String, ByVal propertyName As String, min As Double, max As Double)
    MyBase.New(className, propertyName)
    _Min = min
    _Max = max
  End Sub

  Private _Min As Double
  Public ReadOnly Property Min As Double
    Get
      Return _Min
    End Get
  End Property

  Private _Max As Double
  Public ReadOnly Property Max As Double
    Get
      Return _Max
    End Get
  End Property

End Class
