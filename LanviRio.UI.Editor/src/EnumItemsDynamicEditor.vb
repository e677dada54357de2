Imports LanviRio.UI.Components

''' <summary>
''' Shows the enum-items list control for the edited object; as with the concatenated-list editor
''' it keeps no PropertyInfo and attaches no change handler, so writing back is not done here.
''' </summary>
Public Class EnumItemsDynamicEditor
  Inherits BaseDynamicEditor

  Private cntEnumItems As CntEnumItems

  ''' <summary>
  ''' The ManifestEditor kept here is handed to every CntEnumItems this editor builds.
  ''' </summary>
  Public Sub New(ByVal txtHelp As TextBox, mnf As Manifest.ManifestEditor)
    MyBase.New(txtHelp)
    _ManifestEditor = mnf
  End Sub

  Private _ManifestEditor As Manifest.ManifestEditor
  Public ReadOnly Property ManifestEditor As Manifest.ManifestEditor
    Get
      Return _ManifestEditor
    End Get
  End Property

  Public Overrides Sub AddToTableLayoutPanel(ByVal tbl As System.Windows.Forms.TableLayoutPanel, att As System.Attribute, p As System.Reflection.PropertyInfo, obj As Object)
    Dim epAtt As EnumItemsDynamicEditorAttribute = att
    ' Uses the panel's last row and adds a new one afterwards, keeping the next editor's row
    ' empty.
    Dim row As Integer = tbl.RowCount - 1
    Dim lblCurId As Label = GetNewFieldLabel(epAtt.ClassName, epAtt.PropertyName)

    cntEnumItems = New CntEnumItems()
    cntEnumItems.Dock = DockStyle.Fill
    cntEnumItems.Margin = New Padding(2, 4, 2, 5)
    cntEnumItems.ManifestEditor = Me.ManifestEditor
    tbl.Controls.Add(lblCurId, 0, row)
    tbl.Controls.Add(cntEnumItems, 1, row)
    AddControlDescription(cntEnumItems, epAtt.ClassName, epAtt.PropertyName)

    tbl.RowCount += 1
    ' The whole edited object is given to the control as EnumFieldList before LoadList fills it;
    ' the passed PropertyInfo is not read.
    cntEnumItems.EnumFieldList = obj
    cntEnumItems.LoadList()
    AddHandler cntEnumItems.Enter, AddressOf Enter
  End Sub

End Class

Public Class EnumItemsDynamicEditorAttribute
  Inherits BaseDynamicEditorAttribute

  Sub New(ByVal className As String, ByVal propertyName As String)
    MyBase.New(className, propertyName)
  End Sub

End Class
