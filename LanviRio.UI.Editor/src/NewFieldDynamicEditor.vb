Imports System.Windows.Forms

Imports LanviRio.UI.[Editor]
Imports LanviRio.UI.Editor.Manifest

''' <summary>
''' Hosts a CntNewField control and copies its SelectedFieldType into the edited property each
''' time the control raises FieldTypeChanged.
''' </summary>
Public Class NewFieldDynamicEditor
    Inherits BaseDynamicEditor

    Private newFieldControl As CntNewField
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
    ''' Nothing is read from the property, so the control starts in its own initial state and
    ''' the property only changes once the user picks a field type.
    ''' </summary>
    Public Overloads Overrides Sub AddToTableLayoutPanel(ByVal tbl As System.Windows.Forms.TableLayoutPanel, ByVal att As System.Attribute, ByVal p As System.Reflection.PropertyInfo, ByVal obj As Object)
        Me.p = p
        Me.obj = obj
        Dim easeAtt As NewFieldDynamicEditorAttribute = CType(att, NewFieldDynamicEditorAttribute)
        Dim rowIndex As Integer = tbl.RowCount - 1
        Dim lbl As Label = GetNewFieldLabel(easeAtt.ClassName, easeAtt.PropertyName)
        newFieldControl = New CntNewField
        newFieldControl.Dock = DockStyle.Fill
        newFieldControl.Margin = New System.Windows.Forms.Padding(2, 4, 2, 5)


        tbl.Controls.Add(lbl, 0, rowIndex)
        tbl.Controls.Add(newFieldControl, 1, rowIndex)
        AddControlDescription(newFieldControl, easeAtt.ClassName, easeAtt.PropertyName)
        tbl.RowCount += 1
        AddHandler newFieldControl.FieldTypeChanged, AddressOf FieldChanged
        AddHandler newFieldControl.Enter, AddressOf Me.Enter
    End Sub

    Private Sub FieldChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Written on every FieldTypeChanged, so the property always holds the control's latest
        ' selection.
        p.SetValue(obj, newFieldControl.SelectedFieldType)
    End Sub

End Class

Public Class NewFieldDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    ''' <summary>
    ''' Only the class and property names are needed, since the control supplies its own
    ''' choices.
    ''' </summary>
    Public Sub New(ByVal className As String, ByVal propertyName As String)
        MyBase.New(className, propertyName)
    End Sub

End Class
