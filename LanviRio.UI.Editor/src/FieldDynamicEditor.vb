Imports System.Windows.Forms

Imports LanviRio.UI.[Editor]
Imports LanviRio.UI.Editor.Manifest
Imports LanviRio.Domain.FieldDefinition

''' <summary>
''' Shows one drop-down of the entity's fields, optionally limited to certain field types, and
''' writes the chosen field definition or Nothing back to the edited property.
''' </summary>
Public Class FieldDynamicEditor
    Inherits BaseDynamicEditor

#Region " Windows Form Designer generated code "
    Private cmb As ComboBox
    Private p As System.Reflection.PropertyInfo
    Private obj As Object
    ''' <summary>
    ''' Index 0 is the placeholder, so the fields that pass the filter take indexes 1 to n in
    ''' the order GetSortedFieldList returns them.
    ''' </summary>
    Private ReadOnly comboFieldDict As New Dictionary(Of Integer, IBaseFieldDefinition)
    Private ReadOnly fieldComboDict As New Dictionary(Of IBaseFieldDefinition, Integer)
#End Region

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


    Public Overloads Overrides Sub AddToTableLayoutPanel(ByVal tbl As System.Windows.Forms.TableLayoutPanel, ByVal att As System.Attribute, ByVal p As System.Reflection.PropertyInfo, ByVal obj As Object)
        Me.p = p
        Me.obj = obj
        Dim easeAtt As BaseFieldDynamicEditorAttribute = CType(att, BaseFieldDynamicEditorAttribute)
        Dim rowIndex As Integer = tbl.RowCount - 1
        Dim lbl As Label = GetNewFieldLabel(easeAtt.ClassName, easeAtt.PropertyName)
        Me.cmb = New Windows.Forms.ComboBox
        cmb.Dock = DockStyle.Fill
        cmb.Margin = New System.Windows.Forms.Padding(2, 4, 2, 5)
        cmb.DropDownStyle = ComboBoxStyle.DropDownList

        cmb.Items.Add(My.Resources.LangResource.NoFieldSelected)
        Dim index As Integer
        For Each field In Me.ManifestEditor.EntityDefinition.GetSortedFieldList()

            'added 20200421: filter fields here and skip this loop if the field is not allowed
            Dim tmp As Boolean = False
            If easeAtt.ShowFieldTypes IsNot Nothing Then
                ' IsAssignableFrom matches the listed type itself and any subclass or
                ' implementer, so a base type or interface admits a whole family; an empty
                ' array admits nothing and leaves only the placeholder.
                For Each t As Type In easeAtt.ShowFieldTypes
                    If t.IsAssignableFrom(field.GetType) Then
                        tmp = True
                        Exit For
                    End If
                Next
            Else
                tmp = True
            End If


            If tmp Then
                index = cmb.Items.Add(field.Name)
                comboFieldDict.Add(index, field)
                fieldComboDict.Add(field, index)
            End If
        Next

        tbl.Controls.Add(lbl, 0, rowIndex)
        tbl.Controls.Add(cmb, 1, rowIndex)
        AddControlDescription(cmb, easeAtt.ClassName, easeAtt.PropertyName)
        tbl.RowCount += 1
        ' A stored field that was filtered out or is absent from the entity falls back to the
        ' placeholder without writing anything, since the handler is attached afterwards.
        Dim field2 As IBaseFieldDefinition = p.GetValue(obj)
        If field2 IsNot Nothing AndAlso fieldComboDict.ContainsKey(field2) Then
            cmb.SelectedIndex = fieldComboDict(field2)
        Else
            cmb.SelectedIndex = 0
        End If
        AddHandler cmb.SelectedIndexChanged, AddressOf SelectedValueChanged
        AddHandler cmb.Enter, AddressOf Me.Enter
    End Sub

    ''' <summary>
    ''' The placeholder writes Nothing, any other index maps back to its field definition, and
    ''' an index of -1 is left alone.
    ''' </summary>
    Private Sub SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.cmb.SelectedIndex = 0 Then
            p.SetValue(obj, Nothing)
        End If
        If Me.cmb.SelectedIndex > 0 Then
            p.SetValue(obj, comboFieldDict(cmb.SelectedIndex))
        End If
    End Sub
End Class

Public Class BaseFieldDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    ''' <summary>
    ''' Passing Nothing for showFieldTypes lists every field of the entity.
    ''' </summary>
    Public Sub New(ByVal className As String, ByVal propertyName As String, ByVal showFieldTypes() As System.Type)
        MyBase.New(className, propertyName)
        Me._ShowFieldTypes = showFieldTypes
    End Sub

    Private _ShowFieldTypes() As System.Type
    Public ReadOnly Property ShowFieldTypes() As System.Type()
        Get
            Return Me._ShowFieldTypes
        End Get
    End Property

End Class
