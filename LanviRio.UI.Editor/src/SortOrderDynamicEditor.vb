Imports System.Reflection
Imports LanviRio.UI.Components
Imports LanviRio.UI.Editor.Manifest

''' <summary>
''' Edits a ListSortDirection property through a drop-down list of sort orders, writing the
''' chosen direction back when the selection changes. The property and object are kept in fields
''' so the selection handler can reach them. The manifest editor given to the constructor is
''' only stored and exposed through ManifestEditor; nothing in this class uses it.
''' </summary>
Public Class SortOrderDynamicEditor
    Inherits BaseDynamicEditor

    Private cmbSortOrderList As SortOrderCombobox
    Private p As PropertyInfo
    Private obj As Object
    Private _ManifestEditor As ManifestEditor

    Public Sub New(ByVal txtHelp As TextBox, ByVal manifestEditor As ManifestEditor)
        MyBase.New(txtHelp)
        _ManifestEditor = manifestEditor
    End Sub

    Public ReadOnly Property ManifestEditor As ManifestEditor
        Get
            Return _ManifestEditor
        End Get
    End Property

    Public Overrides Sub AddToTableLayoutPanel(tbl As TableLayoutPanel, att As Attribute, p As PropertyInfo, obj As Object)
        Me.p = p
        Me.obj = obj

        Dim attribute As SortOrderDynamicEditorAttribute = att
        Dim row As Integer = tbl.RowCount - 1
        Dim lblField As Label = GetNewFieldLabel(attribute.ClassName, attribute.PropertyName)

        cmbSortOrderList = New SortOrderCombobox
        cmbSortOrderList.Dock = DockStyle.Fill
        cmbSortOrderList.Margin = New Padding(2, 4, 2, 5)
        ' DropDownList stops free typing, so only the entries filled in by InitializeItems can
        ' be chosen. Those entries must exist before the current value is selected further
        ' down.
        cmbSortOrderList.DropDownStyle = ComboBoxStyle.DropDownList
        cmbSortOrderList.InitializeItems()

        tbl.Controls.Add(lblField, 0, row)
        tbl.Controls.Add(cmbSortOrderList, 1, row)

        AddControlDescription(cmbSortOrderList, attribute.ClassName, attribute.PropertyName)

        tbl.RowCount += 1

        ' The stored direction is selected before the handler is attached, so building the row
        ' does not write the value back to the object.
        cmbSortOrderList.SortOrder = CType(p.GetValue(obj), System.ComponentModel.ListSortDirection)
        AddHandler cmbSortOrderList.SelectedIndexChanged, AddressOf SelectedSortOrderValueChanged
        AddHandler cmbSortOrderList.Enter, AddressOf Enter
    End Sub

    Private Sub SelectedSortOrderValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If cmbSortOrderList.SelectedIndex >= 0 Then
            p.SetValue(obj, cmbSortOrderList.SortOrder)
        End If
    End Sub
End Class

Public Class SortOrderDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    Public Sub New(className As String, propertyName As String)
        MyBase.New(className, propertyName)
    End Sub

End Class
