Imports System.Windows.Forms

Imports LanviRio.UI.[Editor]
Imports LanviRio.UI.Editor.Manifest

''' <summary>
''' Hosts a CntNewMainFormToolbarItem control and copies its SelectedToolbarItem into the edited
''' property whenever the control raises ToolbarItemChanged.
''' </summary>
Public Class NewToolbarItemDynamicEditor
    Inherits BaseDynamicEditor


    ''' <summary>
    ''' Kept as a field so the change handler reads the selection from the same control instance
    ''' it subscribed to.
    ''' </summary>
    Private cntNewToolbarItem As CntNewMainFormToolbarItem
    Private p As System.Reflection.PropertyInfo
    Private obj As Object

    Public Sub New(ByVal txtHelp As TextBox, ByVal manifestEditor As ManifestEditor)
        MyBase.New(txtHelp)
        Me._ManifestEditor = manifestEditor
    End Sub

    Private _ManifestEditor As ManifestEditor
    Public ReadOnly Property ManifestEditor() As ManifestEditor
        Get
            Return Me._ManifestEditor
        End Get
    End Property


    ''' <summary>
    ''' The property's current value is never loaded into the control, so the property keeps
    ''' whatever it held until the control first reports a change.
    ''' </summary>
    Public Overloads Overrides Sub AddToTableLayoutPanel(ByVal tbl As System.Windows.Forms.TableLayoutPanel, ByVal att As System.Attribute, ByVal p As System.Reflection.PropertyInfo, ByVal obj As Object)
        Me.p = p
        Me.obj = obj
        Dim easeAtt As NewToolbarItemDynamicEditorAttribute = CType(att, NewToolbarItemDynamicEditorAttribute)
        Dim rowIndex As Integer = tbl.RowCount - 1
        Dim lbl As Label = GetNewFieldLabel(easeAtt.ClassName, easeAtt.PropertyName)
        cntNewToolbarItem = New CntNewMainFormToolbarItem
        cntNewToolbarItem.Dock = DockStyle.Fill
        cntNewToolbarItem.Margin = New System.Windows.Forms.Padding(2, 4, 2, 5)


        tbl.Controls.Add(lbl, 0, rowIndex)
        tbl.Controls.Add(Me.cntNewToolbarItem, 1, rowIndex)
        AddControlDescription(Me.cntNewToolbarItem, easeAtt.ClassName, easeAtt.PropertyName)
        tbl.RowCount += 1
        AddHandler Me.cntNewToolbarItem.ToolbarItemChanged, AddressOf FieldChanged
        ' Enter is routed to the base class handler, as in the other editors.
        AddHandler Me.cntNewToolbarItem.Enter, AddressOf Me.Enter
    End Sub

    Private Sub FieldChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.p.SetValue(Me.obj, Me.cntNewToolbarItem.SelectedToolbarItem)
    End Sub

End Class

Public Class NewToolbarItemDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    Public Sub New(ByVal className As String, ByVal propertyName As String)
        MyBase.New(className, propertyName)
    End Sub

End Class
