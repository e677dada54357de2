Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain
Imports LanviRio.Domain.EntityAction
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.EntityAction
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.UI.Editor.Manifest

''' <summary>
''' Edits a property that holds an entity action through a drop-down list. The first entry stands
''' for no action and the other entries are the actions of the manifest's entity definition. The
''' list and the property are kept in step in both directions.
''' </summary>
Public Class ActionDynamicEditor
    Inherits BaseDynamicEditor
    ''' <summary>
    ''' A simple combobox in which we put the different Action Definitions
    ''' </summary>
    ''' <remarks></remarks>
    Private cmb As ComboBox
    ''' <summary>
    ''' These are captured by AddToTableLayoutPanel so the change handler can write back later.
    ''' CntDynamicEditor creates a new instance for each property, so one instance serves one row.
    ''' </summary>
    Private p As Reflection.PropertyInfo
    Private obj As Object
    ''' <summary>
    ''' A cache list that has:
    ''' a) key = the combobox index (as an Integer),
    ''' b) value = the Action
    ''' </summary>
    ''' <remarks>This list is used to handle the values selected by the user,
    ''' so we know which Action definition has been selected.</remarks>
    Private ReadOnly comboActionDict As Dictionary(Of Integer, IEntityActionDefinition)
    ''' <summary>As above but the other direction: as SQA we need to handle both cases</summary>
    ''' <remarks>This list is used to recover what index to select in the combobox, for a given Action definition.</remarks>
    Private ReadOnly actionComboDict As Dictionary(Of IEntityActionDefinition, Integer)
    ''' <summary>The manifest currently edited that contains the fields to choose from.</summary>
    ''' <remarks></remarks>
    Private _ManifestEditor As ManifestEditor
    Public Sub New(txtHelp As TextBox, manifestEditor As ManifestEditor)
        MyBase.New(txtHelp)
        comboActionDict = New Dictionary(Of Integer, IEntityActionDefinition)()
        actionComboDict = New Dictionary(Of IEntityActionDefinition, Integer)()
        _ManifestEditor = manifestEditor
    End Sub

    Public ReadOnly Property ManifestEditor As ManifestEditor
        Get
            Return _ManifestEditor
        End Get
    End Property

    Public Overrides Sub AddToTableLayoutPanel(tbl As TableLayoutPanel, att As Attribute, p As Reflection.PropertyInfo, obj As Object)
        Me.p = p
        Me.obj = obj
        Dim batt As BaseActionDynamicEditorAttribute = CType(att, BaseActionDynamicEditorAttribute)
        ' Rows are appended at RowCount - 1 and RowCount then grows by one, so each editor takes
        ' the row after the previous one. With RowCount 2, the label and list go into row 1 and
        ' RowCount becomes 3.
        Dim nextPos As Integer = tbl.RowCount - 1
        Dim lbl As Label = MyBase.GetNewFieldLabel(batt.ClassName, batt.PropertyName)

        Me.cmb = New ComboBox
        Me.cmb.Dock = DockStyle.Fill
        Me.cmb.Margin = New Padding(2, 4, 2, 5)
        Me.cmb.DropDownStyle = ComboBoxStyle.DropDownList

        Dim idx As Integer
        ' The placeholder always takes index 0, so the actions start at index 1 and index 0 can
        ' mean no action when it is read back.
        Me.cmb.Items.Add(My.Resources.LangResource.NoActionSelected)
        ' Items.Add returns the new item's index, and that index is stored in both tables. For
        ' actions A, B and C the tables hold 1→A, 2→B, 3→C and the reverse. If the same action
        ' appeared twice, Dictionary.Add would throw.
        For Each action As Editor.EntityAction.IEntityActionDefinitionEditor In ManifestEditor.EntityDefinition.ActionsMutable
            idx = Me.cmb.Items.Add(action.Name)
            comboActionDict.Add(idx, action)
            actionComboDict.Add(action, idx)
        Next

        tbl.Controls.Add(lbl, 0, nextPos)
        tbl.Controls.Add(cmb, 1, nextPos)
        MyBase.AddControlDescription(cmb, batt.ClassName, batt.PropertyName)
        tbl.RowCount += 1

        ' If the current value is Nothing or is not in the list, the placeholder is selected.
        Dim ed As IEntityActionDefinition = CType(p.GetValue(obj), IEntityActionDefinition)
        If ed IsNot Nothing AndAlso actionComboDict.ContainsKey(ed) Then
            Me.cmb.SelectedIndex = actionComboDict(ed)
        Else
            Me.cmb.SelectedIndex = 0
        End If
        ' The handler is attached only after the initial selection, so showing the current value
        ' does not write it back to the property.
        AddHandler Me.cmb.SelectedIndexChanged, AddressOf SelectedValueChanged
        AddHandler Me.cmb.Enter, AddressOf MyBase.Enter

    End Sub

    ''' <summary>
    ''' Index 0 clears the property and a positive index stores the matching action from the table.
    ''' Index -1 (no selection) leaves the property untouched.
    ''' </summary>
    Private Sub SelectedValueChanged(sender As Object, e As EventArgs)
        If Me.cmb.SelectedIndex = 0 Then
            Me.p.SetValue(Me.obj, Nothing)
        End If
        If Me.cmb.SelectedIndex > 0 Then
            Me.p.SetValue(Me.obj, comboActionDict.Item(Me.cmb.SelectedIndex))
        End If
    End Sub
End Class
