Imports LanviRio.UI.Editor.Manifest
Imports LanviRio.UI.Editor.EntityAction
Imports System.Windows.Forms
Imports System.Reflection

''' <summary>
''' Dynamic-editor row for an action's argument list. It puts a caption label in column 0 and a
''' CntActionArgumentsList in column 1, bound to the given action object and the manifest editor.
''' </summary>
Public Class ActionArgumentDynamicEditor
    Inherits BaseDynamicEditor

    Private cntArguments As CntActionArgumentsList

    Public Sub New(ByVal txtHelp As TextBox, ByVal manifestEditor As ManifestEditor)
        MyBase.New(txtHelp)
        Me._ManifestEditor = manifestEditor
    End Sub

    <System.ComponentModel.Browsable(False)>
    Public ReadOnly Property ManifestEditor() As ManifestEditor
        Get
            Return Me._ManifestEditor
        End Get
    End Property
    Private _ManifestEditor As ManifestEditor

    Public Overrides Sub AddToTableLayoutPanel(ByVal tbl As TableLayoutPanel, ByVal att As System.Attribute, ByVal p As PropertyInfo, ByVal obj As Object)
        ' att must be an ActionArgumentDynamicEditorAttribute. This implicit conversion fails at
        ' run time for any other attribute.
        Dim ActionArgumentAttribute As ActionArgumentDynamicEditorAttribute = att
        'We assume that a new row has already been added and we can use tbl.rowcount-1 as the row to add the control to
        Dim controlRow As Integer = tbl.RowCount - 1

        Dim lblEditor As Label = GetNewFieldLabel(ActionArgumentAttribute.ClassName, ActionArgumentAttribute.PropertyName)
        cntArguments = New CntActionArgumentsList
        cntArguments.Dock = DockStyle.Fill
        cntArguments.Margin = New System.Windows.Forms.Padding(2, 4, 2, 5)
        cntArguments.ManifestEditor = Me.ManifestEditor

        tbl.Controls.Add(lblEditor, 0, controlRow)
        tbl.Controls.Add(cntArguments, 1, controlRow)

        'This registers the events on the control
        AddControlDescription(cntArguments, ActionArgumentAttribute.ClassName, ActionArgumentAttribute.PropertyName)

        ' The row count grows only after both controls are placed, so the next editor finds a
        ' fresh last row at RowCount - 1.
        tbl.RowCount += 1
        cntArguments.Action = obj
        ' The list is loaded only after both ManifestEditor and Action are set on the control.
        cntArguments.LoadList()

        AddHandler cntArguments.Enter, AddressOf Enter

    End Sub

End Class
