Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.UI.Editor.Manifest

''' <summary>
''' Edits a property that holds a field category through a drop-down list. The first entry stands
''' for no category and the other entries are the entity definition's categories in Order sequence.
''' The list and the property are kept in step in both directions.
''' </summary>
Public Class CategoryDynamicEditor
    Inherits BaseDynamicEditor
    ''' <summary>
    ''' A simple combobox in which we put the different Categories (can be grouped).
    ''' </summary>
    ''' <remarks></remarks>
    Private cmb As ComboBox
    ''' <summary>
    ''' These are captured by AddToTableLayoutPanel so the change handler can write back later. Each
    ''' instance serves one property row.
    ''' </summary>
    Private p As Reflection.PropertyInfo
    Private obj As Object
    ''' <summary>
    ''' A cache list that has:
    ''' a) key = the combobox index (as an Integer),
    ''' b) value = the Category
    ''' Also use the Categories list...
    ''' </summary>
    ''' <remarks>This list is used to handle the values selected by the user,
    ''' so we know which Category has been selected.</remarks>
    Private ReadOnly comboCategoryDict As Dictionary(Of Integer, IFieldCategoryDefinition)
    ''' <summary>As above but the other direction: as SQA we need to handle both cases</summary>
    ''' <remarks>This list is used to recover what index to select in the combobox, for a given Category definition.</remarks>
    Private ReadOnly categoryComboDict As Dictionary(Of IFieldCategoryDefinition, Integer)
    ''' <summary>The manifest currently edited that contains the fields to choose from.</summary>
    ''' <remarks></remarks>
    Private _ManifestEditor As ManifestEditor
    Public Sub New(txtHelp As TextBox, manifestEditor As ManifestEditor)
        MyBase.New(txtHelp)
        comboCategoryDict = New Dictionary(Of Integer, IFieldCategoryDefinition)()
        categoryComboDict = New Dictionary(Of IFieldCategoryDefinition, Integer)()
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
        Dim batt As CategoryDynamicEditorAttribute = CType(att, CategoryDynamicEditorAttribute)
        ' The row goes at RowCount - 1 and RowCount is raised afterwards, so with RowCount 2 the
        ' row lands in row 1 and RowCount becomes 3.
        Dim nextPos As Integer = tbl.RowCount - 1
        Dim lbl As Label = MyBase.GetNewFieldLabel(batt.ClassName, batt.PropertyName)

        Me.cmb = New ComboBox()
        Me.cmb.Dock = DockStyle.Fill
        Me.cmb.Margin = New Padding(2, 4, 2, 5)
        Me.cmb.DropDownStyle = ComboBoxStyle.DropDownList

        Dim idx As Integer
        ' The placeholder always takes index 0, so categories start at index 1 and index 0 can
        ' mean no category when read back.
        Me.cmb.Items.Add(My.Resources.LangResource.NoCategorySelected)
        ' Categories are sorted by Order, and OrderBy keeps list order for ties. Categories with
        ' Order 5, 2, 9 get indexes 2, 1, 3. Both tables record the index returned by Items.Add,
        ' and the same category appearing twice would make Dictionary.Add throw.
        For Each c As IFieldCategoryDefinitionEditor In ManifestEditor.EntityDefinition.CategoriesMutable.OrderBy(Function(x) x.Order)
            idx = Me.cmb.Items.Add(c.Name)
            comboCategoryDict.Add(idx, c)
            categoryComboDict.Add(c, idx)
        Next

        tbl.Controls.Add(lbl, 0, nextPos)
        tbl.Controls.Add(cmb, 1, nextPos)
        MyBase.AddControlDescription(cmb, batt.ClassName, batt.PropertyName)
        tbl.RowCount += 1

        ' If the current value is Nothing or is not among the listed categories, the placeholder
        ' is selected.
        Dim ed As IFieldCategoryDefinition = CType(p.GetValue(obj), IFieldCategoryDefinition)
        If ed IsNot Nothing AndAlso categoryComboDict.ContainsKey(ed) Then
            Me.cmb.SelectedIndex = categoryComboDict(ed)
        Else
            Me.cmb.SelectedIndex = 0
        End If
        ' The handler is attached only after the initial selection, so showing the current value
        ' does not write it back.
        AddHandler Me.cmb.SelectedIndexChanged, AddressOf SelectedValueChanged
        AddHandler Me.cmb.Enter, AddressOf MyBase.Enter

    End Sub

    ''' <summary>
    ''' Index 0 clears the property and a positive index stores the category looked up by that
    ''' index. Index -1 leaves the property untouched.
    ''' </summary>
    Private Sub SelectedValueChanged(sender As Object, e As EventArgs)
        If Me.cmb.SelectedIndex = 0 Then
            Me.p.SetValue(Me.obj, Nothing)
        End If
        If Me.cmb.SelectedIndex > 0 Then
            Me.p.SetValue(Me.obj, comboCategoryDict.Item(Me.cmb.SelectedIndex))
        End If
    End Sub
End Class
