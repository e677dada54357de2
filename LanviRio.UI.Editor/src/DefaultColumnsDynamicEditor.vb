Imports LanviRio.Common
Imports LanviRio.UI.Components

''' <summary>
''' Adds two rows: a default-columns list and, under it, the sort-column combo box taken from that
''' list control; both edit the manifest's entity definition rather than obj.
''' </summary>
Public Class DefaultColumnsDynamicEditor
  Inherits BaseDynamicEditor

  Private cntDefaultColumns As CntDefaultColumnsList
  Private cmbSortColumn As ComboBox

  Public Sub New(ByVal txtHelp As TextBox, mnf As Manifest.ManifestEditor)
    MyBase.New(txtHelp)
    _ManifestEditor = mnf
  End Sub

  Private _ManifestEditor As Manifest.ManifestEditor
  Public ReadOnly Property ManifestEditor As Manifest.ManifestEditor
    Get
      Return _ManifestEditor
    End Get
  End Property

  Public Overrides Sub AddToTableLayoutPanel(ByVal tbl As System.Windows.Forms.TableLayoutPanel, att As System.Attribute, p As System.Reflection.PropertyInfo, obj As Object)
    Dim epAtt As DefaultColumnsDynamicEditorAttribute = att
    Dim row As Integer = tbl.RowCount - 1
    Dim lblCurId As Label = GetNewFieldLabel(epAtt.ClassName, epAtt.PropertyName)

    cntDefaultColumns = New CntDefaultColumnsList()
    cntDefaultColumns.Dock = DockStyle.Fill
    cntDefaultColumns.Margin = New Padding(2, 4, 2, 5)
    cntDefaultColumns.ManifestEditor = Me.ManifestEditor
    tbl.Controls.Add(lblCurId, 0, row)
    tbl.Controls.Add(cntDefaultColumns, 1, row)
    AddControlDescription(cntDefaultColumns, epAtt.ClassName, epAtt.PropertyName)

    tbl.RowCount += 1
    ' The table edited comes from ManifestEditor.EntityDefinition, so a ManifestEditor must be
    ' supplied to the constructor; p and obj are not used here.
    cntDefaultColumns.DefaultColumnsEntityTableMutable = ManifestEditor.EntityDefinition.DefaultColumnsEntityTableMutable
    cntDefaultColumns.LoadList()
    AddHandler cntDefaultColumns.Enter, AddressOf Enter

    ' RowCount was raised above, so this row index points at the new last row, directly below
    ' the list.
    row = tbl.RowCount - 1
    Dim lblSort As Label = GetNewFieldLabel(epAtt.ClassName, epAtt.SortColumnPropertyName)
    ' The combo box belongs to cntDefaultColumns; adding it to tbl reparents it, since a control
    ' has only one parent, so it shows as its own row while the list control keeps its
    ' reference.
    cmbSortColumn = cntDefaultColumns.SortColumnComboBox
    cmbSortColumn.Dock = DockStyle.Fill
    cmbSortColumn.Margin = New Padding(2, 4, 2, 5)
    ' DropDownList allows only existing entries to be picked, with no typed text.
    cmbSortColumn.DropDownStyle = ComboBoxStyle.DropDownList
    tbl.Controls.Add(lblSort, 0, row)
    tbl.Controls.Add(cmbSortColumn, 1, row)
    AddControlDescription(Me.cmbSortColumn, epAtt.ClassName, epAtt.SortColumnPropertyName)

    tbl.RowCount += 1
    AddHandler cmbSortColumn.Enter, AddressOf Enter
  End Sub

End Class

Public Class DefaultColumnsDynamicEditorAttribute
  Inherits BaseDynamicEditorAttribute

  ''' <summary>
  ''' sortColumnPropertyName names the second row's label and help text, looked up with the same
  ''' class name.
  ''' </summary>
  Sub New(ByVal className As String, ByVal propertyName As String, sortColumnPropertyName As String)
    MyBase.New(className, propertyName)
    Me._SortColumnPropertyName = sortColumnPropertyName
  End Sub

  Private _SortColumnPropertyName As String
  Public ReadOnly Property SortColumnPropertyName As String
    Get
      Return _SortColumnPropertyName
    End Get
  End Property

End Class
