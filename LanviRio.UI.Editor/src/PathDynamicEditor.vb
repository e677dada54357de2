Imports System.Windows.Forms

Imports LanviRio.UI.[Editor]

''' <summary>
''' Shows a folder-picking path box filled from the edited property and writes the box's text
''' back on every text change.
''' </summary>
Public Class PathDynamicEditor
    Inherits BaseDynamicEditor

    Private txt As LanviRio.UI.Components.PathBox
    Private p As System.Reflection.PropertyInfo
    Private obj As Object

    Public Sub New(ByVal txtHelp As TextBox)
        MyBase.New(txtHelp)
    End Sub

    Public Overloads Overrides Sub AddToTableLayoutPanel(ByVal tbl As System.Windows.Forms.TableLayoutPanel, ByVal att As System.Attribute, ByVal p As System.Reflection.PropertyInfo, ByVal obj As Object)
        Me.p = p
        Me.obj = obj
        Dim easeAtt As PathDynamicEditorAttribute = CType(att, PathDynamicEditorAttribute)
        Dim rowIndex As Integer = tbl.RowCount - 1
        Dim lbl As Label = GetNewFieldLabel(easeAtt.ClassName, easeAtt.PropertyName)
        txt = New LanviRio.UI.Components.PathBox
        txt.Dock = DockStyle.Fill
        txt.Margin = New System.Windows.Forms.Padding(2, 4, 2, 5)
        ' Browsing opens a folder chooser rather than a file chooser.
        txt.BrowseMethod = LanviRio.UI.Components.PathBox.BrowseMethodEnum.BrowseFolder
        tbl.Controls.Add(lbl, 0, rowIndex)
        tbl.Controls.Add(Me.txt, 1, rowIndex)
        AddControlDescription(Me.txt, easeAtt.ClassName, easeAtt.PropertyName)
        tbl.RowCount += 1

        ' The handler is attached after the initial Path is set, so loading alone never writes
        ' back to the property.
        Me.txt.Path = p.GetValue(obj)
        AddHandler Me.txt.TextChanged, AddressOf TextChanged
        AddHandler Me.txt.Enter, AddressOf Me.Enter
    End Sub

    Private Sub TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Writes Text rather than Path, so each text change, including a partly typed path, is
        ' stored immediately.
        Me.p.SetValue(Me.obj, Me.txt.Text)
    End Sub


End Class

Public Class PathDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    Public Sub New(ByVal className As String, ByVal propertyName As String)
        MyBase.New(className, propertyName)
    End Sub


End Class
