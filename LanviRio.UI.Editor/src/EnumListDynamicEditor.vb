Imports System.Windows.Forms

Imports LanviRio.UI.[Editor]
Imports LanviRio.UI.Editor.FieldDefinition
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.UI.Editor.Manifest

''' <summary>
''' Shows two linked drop-downs: one picks an enumeration list from the manifest and writes it
''' to the edited property, the other lists that list's items and writes the chosen item's Key
''' to a second property named by the attribute. Changing the list refills the item drop-down,
''' and its reset to the placeholder writes Nothing to the default property.
''' </summary>
Public Class EnumListDynamicEditor
    Inherits BaseDynamicEditor

#Region " Windows Form Designer generated code "
    Private cmbEnumList As ComboBox
    Private cmbDefaultValue As ComboBox
    Private p As System.Reflection.PropertyInfo
    Private pDefaultItem As System.Reflection.PropertyInfo
    Private obj As Object
    ''' <summary>
    ''' Two-way map between drop-down index and enumeration list; index 0 is always the
    ''' placeholder, so lists occupy indexes 1 to n in sorted order.
    ''' </summary>
    Private ReadOnly comboEnumDict As New Dictionary(Of Integer, EnumFieldListEditor)
    Private ReadOnly enumComboDict As New Dictionary(Of EnumFieldListEditor, Integer)
    ''' <summary>
    ''' Same two-way map for the items of the current list; LoadDefaultItems clears and rebuilds
    ''' both maps whenever the item drop-down is refilled.
    ''' </summary>
    Private ReadOnly comboEnumItemDict As New Dictionary(Of Integer, IEnumFieldItem)
    Private ReadOnly enumItemComboDict As New Dictionary(Of IEnumFieldItem, Integer)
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
        Dim easeAtt As EnumListDynamicEditorAttribute = CType(att, EnumListDynamicEditorAttribute)
        ' The current last row is used, and raising RowCount afterwards leaves a fresh last
        ' row for the next editor; for example RowCount 3 puts the label and combo in row 2
        ' and becomes 4.
        Dim rowIndex As Integer = tbl.RowCount - 1
        Dim lbl As Label = GetNewFieldLabel(easeAtt.ClassName, easeAtt.PropertyName)
        Me.cmbEnumList = New Windows.Forms.ComboBox
        cmbEnumList.Dock = DockStyle.Fill
        cmbEnumList.Margin = New System.Windows.Forms.Padding(2, 4, 2, 5)
        cmbEnumList.DropDownStyle = ComboBoxStyle.DropDownList

        cmbEnumList.Items.Add(My.Resources.LangResource.NoEnumerationListSelected)
        Dim index As Integer
        ' Sorted case-insensitively, so lists named "beta" and "Alpha" land at index 1 as
        ' Alpha and index 2 as beta, after the placeholder at 0.
        For Each enumFieldList In Me.ManifestEditor.EnumFieldListsMutable.OrderBy(Function(x) x.Name.ToLowerInvariant)
            index = cmbEnumList.Items.Add(enumFieldList.Name)
            comboEnumDict.Add(index, enumFieldList)
            enumComboDict.Add(enumFieldList, index)
        Next

        tbl.Controls.Add(lbl, 0, rowIndex)
        tbl.Controls.Add(cmbEnumList, 1, rowIndex)
        AddControlDescription(cmbEnumList, easeAtt.ClassName, easeAtt.PropertyName)
        tbl.RowCount += 1

        ' The default-value property is looked up by name on the type that declares the edited
        ' property, so both must live on the same class.
        Dim dfatt As Type = Me.p.DeclaringType
        Me.pDefaultItem = dfatt.GetProperty(easeAtt.DefaultValuePropertyName)
        rowIndex = tbl.RowCount - 1
        Dim lbl2 As Label = GetNewFieldLabel(easeAtt.ClassName, easeAtt.DefaultValuePropertyName)
        Me.cmbDefaultValue = New Windows.Forms.ComboBox
        cmbDefaultValue.Dock = DockStyle.Fill
        cmbDefaultValue.Margin = New System.Windows.Forms.Padding(2, 4, 2, 5)
        cmbDefaultValue.DropDownStyle = ComboBoxStyle.DropDownList
        tbl.Controls.Add(lbl2, 0, rowIndex)
        tbl.Controls.Add(cmbDefaultValue, 1, rowIndex)
        AddControlDescription(cmbDefaultValue, easeAtt.ClassName, easeAtt.DefaultValuePropertyName)
        tbl.RowCount += 1

        ' Selections are restored before the handlers are attached below, so loading the
        ' current values never writes back to the object.
        Dim enumlist As EnumFieldListEditor = p.GetValue(obj)
        Dim defaultitemkey As Integer = pDefaultItem.GetValue(obj)
        ' A list not found among the manifest's lists is handled like no list: the placeholder
        ' is shown and the item drop-down is disabled.
        If enumlist IsNot Nothing AndAlso enumComboDict.ContainsKey(enumlist) Then
            cmbEnumList.SelectedIndex = enumComboDict(enumlist)
            Me.LoadDefaultItems(enumlist)
            Dim defaultitem As IEnumFieldItem = Nothing
            ' The loop has no early exit, so if several items share the key the last one wins;
            ' when none matches, the placeholder is selected.
            For Each enumFieldItem In enumlist.Items
                If enumFieldItem.Key = defaultitemkey Then
                    defaultitem = enumFieldItem
                End If
            Next
            If defaultitem IsNot Nothing Then
                cmbDefaultValue.SelectedIndex = enumItemComboDict(defaultitem)
            Else
                cmbDefaultValue.SelectedIndex = 0
            End If
        Else
            cmbEnumList.SelectedIndex = 0
            Me.LoadDefaultItems(Nothing)
            cmbDefaultValue.SelectedIndex = 0
        End If
        AddHandler cmbEnumList.SelectedIndexChanged, AddressOf SelectedEnumListValueChanged
        AddHandler cmbDefaultValue.SelectedIndexChanged, AddressOf SelectedEnumDefaultValueValueChanged

        AddHandler cmbEnumList.Enter, AddressOf Me.Enter
        AddHandler cmbDefaultValue.Enter, AddressOf Me.Enter
    End Sub

    ''' <summary>
    ''' Index 0 clears the list and disables the item drop-down; any other index maps back to
    ''' its list. Refilling the items resets the item drop-down to its placeholder, which
    ''' through the other handler writes Nothing to the default property, so switching lists
    ''' always drops the old default. An index of -1 is ignored by both handlers.
    ''' </summary>
    Private Sub SelectedEnumListValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.cmbEnumList.SelectedIndex = 0 Then
            p.SetValue(obj, Nothing)
            Me.LoadDefaultItems(Nothing)
        End If
        If Me.cmbEnumList.SelectedIndex > 0 Then
            p.SetValue(obj, comboEnumDict(cmbEnumList.SelectedIndex))
            Me.LoadDefaultItems(comboEnumDict(cmbEnumList.SelectedIndex))
        End If
    End Sub

    ''' <summary>
    ''' Stores the item's Key rather than the item itself; the placeholder at index 0 stores
    ''' Nothing.
    ''' </summary>
    Private Sub SelectedEnumDefaultValueValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.cmbDefaultValue.SelectedIndex = 0 Then
            pDefaultItem.SetValue(obj, Nothing)
        End If
        If Me.cmbDefaultValue.SelectedIndex > 0 Then
            pDefaultItem.SetValue(obj, comboEnumItemDict(cmbDefaultValue.SelectedIndex).Key)
        End If
    End Sub

    ''' <summary>
    ''' With no list the drop-down still gets one disabled hint entry, so index 0 always exists
    ''' and the handlers' index-0 branch stays valid.
    ''' </summary>
    Private Sub LoadDefaultItems(ByVal enumList As EnumFieldListEditor)
        Me.comboEnumItemDict.Clear()
        Me.enumItemComboDict.Clear()
        Me.cmbDefaultValue.Items.Clear()
        If enumList IsNot Nothing Then
            Me.cmbDefaultValue.Enabled = True
            Me.cmbDefaultValue.Items.Add(My.Resources.LangResource.NoEnumerationItemSelected)
            Dim index As Integer
            ' Items are ordered by Key, so keys 5, 2 and 9 take indexes 1, 2 and 3 as 2, 5 and
            ' 9.
            For Each enumItem In enumList.Items.OrderBy(Function(x) x.Key)
                index = Me.cmbDefaultValue.Items.Add(enumItem.Value)
                Me.comboEnumItemDict.Add(index, enumItem)
                Me.enumItemComboDict.Add(enumItem, index)
            Next
            Me.cmbDefaultValue.SelectedIndex = 0
        Else
            Me.cmbDefaultValue.Enabled = False
            Me.cmbDefaultValue.Items.Add(My.Resources.LangResource.SelectEnumerationListFirst)
            Me.cmbDefaultValue.SelectedIndex = 0
        End If
    End Sub


End Class

Public Class EnumListDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    ''' <summary>
    ''' defaultValuePropertyName names a property on the same class as propertyName that holds
    ''' the default item's Key.
    ''' </summary>
    Public Sub New(ByVal className As String, ByVal propertyName As String, ByVal defaultValuePropertyName As String)
        MyBase.New(className, propertyName)
        Me._DefaultValuePropertyName = defaultValuePropertyName
    End Sub

    Private _DefaultValuePropertyName As String
    Public ReadOnly Property DefaultValuePropertyName() As String
        Get
            Return Me._DefaultValuePropertyName
        End Get
    End Property

End Class
