Imports System.Windows.Forms

Imports LanviRio.UI.[Editor]

''' <summary>
''' Shows a whole-number spinner bounded by the attribute's Min and Max and writes its value
''' back to the edited property on every change.
''' </summary>
Public Class IntegerDynamicEditor
    Inherits BaseDynamicEditor

#Region " Windows Form Designer generated code "
    Private numUpDwn As NumericUpDown
    Private p As System.Reflection.PropertyInfo
    Private obj As Object
#End Region

    Public Sub New(ByVal txtHelp As TextBox)
        MyBase.New(txtHelp)
    End Sub

    Public Overloads Overrides Sub AddToTableLayoutPanel(ByVal tbl As System.Windows.Forms.TableLayoutPanel, ByVal att As System.Attribute, ByVal p As System.Reflection.PropertyInfo, ByVal obj As Object)
        Me.p = p
        Me.obj = obj
        Dim easeAtt As IntegerDynamicEditorAttribute = CType(att, IntegerDynamicEditorAttribute)
        Dim rowIndex As Integer = tbl.RowCount - 1
        Dim lbl As Label = GetNewFieldLabel(easeAtt.ClassName, easeAtt.PropertyName)
        Me.numUpDwn = New System.Windows.Forms.NumericUpDown
        numUpDwn.Dock = DockStyle.Fill
        numUpDwn.Margin = New System.Windows.Forms.Padding(2, 4, 2, 5)
        ' Maximum is set before Minimum; NumericUpDown moves the other bound when one crosses
        ' it, and this order keeps both attribute bounds for ranges lying above or below the
        ' default 0 to 100.
        numUpDwn.Maximum = easeAtt.Max
        numUpDwn.Minimum = easeAtt.Min
        numUpDwn.DecimalPlaces = 0
        tbl.Controls.Add(lbl, 0, rowIndex)
        tbl.Controls.Add(numUpDwn, 1, rowIndex)
        AddControlDescription(numUpDwn, easeAtt.ClassName, easeAtt.PropertyName)
        tbl.RowCount += 1

        ' The stored value must lie between Min and Max, since NumericUpDown rejects an
        ' out-of-range Value with an exception; the handler is attached afterwards, so this
        ' load writes nothing back.
        numUpDwn.Value = CInt(p.GetValue(obj))
        AddHandler numUpDwn.ValueChanged, AddressOf NumericUpDownValueChanged

        AddHandler Me.numUpDwn.Enter, AddressOf Me.Enter
    End Sub

    Private Sub NumericUpDownValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The spinner's Value is a Decimal and is converted to Integer to match the property.
        p.SetValue(obj, System.Convert.ToInt32(numUpDwn.Value))
    End Sub
End Class

Public Class IntegerDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    ''' <summary>
    ''' min and max become the spinner's inclusive bounds.
    ''' </summary>
    Public Sub New(ByVal className As String, ByVal propertyName As String, ByVal min As Integer, ByVal max As Integer)
        MyBase.New(className, propertyName)
        Me._Min = min
        Me._Max = max
    End Sub

    Private _Min As Integer
    Public ReadOnly Property Min() As Integer
        Get
            Return Me._Min
        End Get
    End Property

    Private _Max As Integer
    Public ReadOnly Property Max() As Integer
        Get
            Return Me._Max
        End Get
    End Property

End Class
