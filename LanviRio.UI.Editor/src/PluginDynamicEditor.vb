Imports System.Reflection
Imports LanviRio.Export.Interfaces
Imports LanviRio.Export
Imports LanviRio.Plugin
Imports LanviRio.Printing.Interfaces
Imports LanviRio.Printing

''' <summary>
''' Builds one table row holding a label and an editable combo box that lists either export or
''' print plugins, depending on the attribute's plugin type. Whatever text the combo box holds
''' is written straight back to the bound property. AddToTableLayoutPanel stores the property
''' and the target object in fields, so the later TextChanged handler can write to them.
''' MaxNameLength supplies the padding width that lines up the item strings.
''' </summary>
Public Class PluginDynamicEditor
    Inherits BaseDynamicEditor

    Private cmb As ComboBox
    Private p As PropertyInfo
    Private obj As Object

    Public Sub New(txtHelp As TextBox)
        MyBase.New(txtHelp)
    End Sub

    Public Overrides Sub AddToTableLayoutPanel(tbl As TableLayoutPanel, att As Attribute, p As System.Reflection.PropertyInfo, obj As Object)
        Me.p = p
        Me.obj = obj

        ' The attribute passed in must be a PluginDynamicEditorAttribute, because this
        ' implicit conversion fails for any other type.
        Dim attribute As PluginDynamicEditorAttribute = att
        ' The controls go into the table's current last row. RowCount is only raised after
        ' they are added, so the next editor starts on a fresh row.
        Dim row As Integer = tbl.RowCount - 1
        Dim lblField As Label = GetNewFieldLabel(attribute.ClassName, attribute.PropertyName)
        
        cmb = New ComboBox
        cmb.Dock = DockStyle.Fill
        cmb.Margin = New Padding(2, 4, 2, 5)
        ' A monospaced font lets the padded names line up, so the bars in every item fall in
        ' one column.
        cmb.Font = New Drawing.Font(FontFamily.GenericMonospace, cmb.Font.Size)
        cmb.DropDownStyle = ComboBoxStyle.DropDown
        cmb.Items.Clear()

        If attribute.PluginType = PluginType.Export Then
            Dim exportPlugins As IEnumerable(Of IExportDynamicEntities) = New ExportFactory(Nothing).GetPlugins()
            Dim width As Integer = MaxNameLength(exportPlugins)
            For Each plugin As IExportDynamicEntities In exportPlugins
                ' Each item is the plugin name padded to the widest name, then a bar, then the
                ' plugin's full type name. With the names "PDF" and "Excel" the width is 5, so
                ' "PDF" becomes "PDF  |" followed by its type name.
                cmb.Items.Add($"{plugin.Name.PadRight(width)}|{plugin.GetType().FullName}")
            Next
        ElseIf attribute.PluginType = PluginType.Printing Then
            Dim printPlugins As IEnumerable(Of IPrintDynamicEntities) = New PrintFactory(Nothing).GetPlugins()
            Dim width As Integer = MaxNameLength(printPlugins)
            For Each plugin As IPrintDynamicEntities In printPlugins
                cmb.Items.Add($"{plugin.Name.PadRight(width)}|{plugin.GetType().FullName}")
            Next
        End If

        tbl.Controls.Add(lblField, 0, row)
        tbl.Controls.Add(cmb, 1, row)

        AddControlDescription(cmb, attribute.ClassName, attribute.PropertyName)

        tbl.RowCount += 1

        ' The stored value is shown before the handlers are attached, so loading the row
        ' writes nothing back. Any other plugin type leaves the list empty but still shows the
        ' stored text.
        cmb.Text = CType(p.GetValue(obj), String)
        AddHandler cmb.TextChanged, AddressOf TextChanged
        AddHandler cmb.Enter, AddressOf Enter
    End Sub

    Private Sub TextChanged(sender As Object, e As EventArgs)
        ' The whole item text is stored, padding and type name included. Because the style is
        ' DropDown, typed text that matches no item is stored as it is.
        p.SetValue(obj, cmb.Text)
    End Sub

    Private Function MaxNameLength(plugins As IEnumerable(Of IPlugin)) As Integer
        ' An empty plugin sequence returns 0, which means no padding is added.
        Dim maxLength As Integer = 0
        For Each plugin As IPlugin In plugins
            If plugin.Name.Length > maxLength Then
                maxLength = plugin.Name.Length
            End If
        Next
        Return maxLength
    End Function

    Public Enum PluginType
        Printing
        Export
    End Enum
End Class

''' <summary>
''' Marks a property for the plugin editor. It carries the label and help keys through the base
''' attribute, plus the plugin family to list.
''' </summary>
Public Class PluginDynamicEditorAttribute
    Inherits BaseDynamicEditorAttribute

    Private _PluginType As PluginDynamicEditor.PluginType

    Public Sub New(className As String, propertyName As String, pluginType As PluginDynamicEditor.PluginType)
        MyBase.New(className, propertyName)
        _PluginType = pluginType
    End Sub

    Public ReadOnly Property PluginType() As PluginDynamicEditor.PluginType
        Get
            Return _PluginType
        End Get
    End Property

End Class
