Imports System.Reflection
Imports LanviRio.UI.Components

''' <summary>
''' Edits an integer column width with a numeric box bounded by the attribute's Min and Max; a
''' double-click opens a width designer on a one-column sample and copies its width back.
''' </summary>
Public Class ColumnWidthDynamicEditor
  Inherits BaseDynamicEditor

  Private cntWidthBox As ColumnWidthBox

  Sub New(ByVal txtHelp As TextBox)
    MyBase.New(txtHelp)
  End Sub

  Private p As PropertyInfo

  Private obj As Object
  ''' <summary>
  ''' Holds the sample column collection handed to the designer; AddToTableLayoutPanel replaces it
  ''' with one holding a single column.
  ''' </summary>
  Dim clns As New EntityListColumnCollectionEditor()

  Public Overrides Sub AddToTableLayoutPanel(ByVal tbl As System.Windows.Forms.TableLayoutPanel, att As System.Attribute, p As System.Reflection.PropertyInfo, obj As Object)
    Me.p = p
    Me.obj = obj
    Dim epAtt As ColumnWidthDynamicEditorAttribute = att
    Dim row As Integer = tbl.RowCount - 1
    Dim lblCurId As Label = GetNewFieldLabel(epAtt.ClassName, epAtt.PropertyName)

    cntWidthBox = New ColumnWidthBox()
    cntWidthBox.Dock = DockStyle.Fill
    cntWidthBox.Margin = New Padding(2, 4, 2, 5)
    ' The bounds are set before Value because NumericUpDown throws when Value falls outside
    ' Minimum..Maximum, so the stored width must lie in the attribute's range.
    cntWidthBox.NupUpDown.Maximum = epAtt.Max
    cntWidthBox.NupUpDown.Minimum = epAtt.Min
    cntWidthBox.NupUpDown.DecimalPlaces = 0
    tbl.Controls.Add(lblCurId, 0, row)
    tbl.Controls.Add(cntWidthBox, 1, row)
    AddControlDescription(cntWidthBox, epAtt.ClassName, epAtt.PropertyName)
    tbl.RowCount += 1

    ' Loaded before ValueChanged is attached, so the initial load is not written back to obj.
    cntWidthBox.NupUpDown.Value = CInt(p.GetValue(obj))
    AddHandler cntWidthBox.NupUpDown.ValueChanged, AddressOf NumericUpDownValueChanged
    AddHandler cntWidthBox.Enter, AddressOf Enter
    ' The sample column has a string field definition and is the only entry, which is why the
    ' designer's result is read from First.
    Dim cle As New EntityListColumnInfoEditor
    cle.Field = New FieldDefinition.StringFieldDefinitionEditor

    clns = New EntityListColumnCollectionEditor
    clns.ColumnsMutable.Add(cle)
    cntWidthBox.Columns = clns
    AddHandler cntWidthBox.DoubleClick, AddressOf DoubleClick
  End Sub

  Private Sub NumericUpDownValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    p.SetValue(obj, Convert.ToInt32(cntWidthBox.NupUpDown.Value))
  End Sub

  Private Sub DoubleClick(sender As Object, e As System.EventArgs)
    Using fc As New FrmColumnWidthDesigner
      fc.Columns = clns
      fc.LoadColumns()
      fc.ShowDialog()
      ' The width is taken over only when the designer reports IsDirty.
      If fc.IsDirty Then
        Dim w = fc.Columns.ColumnsMutable.First.Width
        ' The designer's width is clamped to the box's range, e.g. with Min 20 and Max 400 a
        ' width of 650 becomes 400; setting Value raises ValueChanged, which writes the width to
        ' the property.
        If w > cntWidthBox.NupUpDown.Maximum Then
          cntWidthBox.NupUpDown.Value = cntWidthBox.NupUpDown.Maximum
        ElseIf w < cntWidthBox.NupUpDown.Minimum Then
          cntWidthBox.NupUpDown.Value = cntWidthBox.NupUpDown.Minimum
        Else
          cntWidthBox.NupUpDown.Value = fc.Columns.ColumnsMutable.First.Width
        End If
      End If
    End Using
  End Sub

End Class

''' <summary>
''' Carries the bounds applied to the numeric box as Minimum and Maximum.
''' </summary>
Public Class ColumnWidthDynamicEditorAttribute
  Inherits BaseDynamicEditorAttribute

  Sub New(ByVal className As String, ByVal propertyName As String, min As Integer, max As Integer)
    MyBase.New(className, propertyName)
    _Min = min
    _Max = max
  End Sub

  Private _Min As Integer
  Public ReadOnly Property Min As Integer
    Get
      Return _Min
    End Get
  End Property

  Private _Max As Integer
  Public ReadOnly Property Max As Integer
    Get
      Return _Max
    End Get
  End Property

End Class
