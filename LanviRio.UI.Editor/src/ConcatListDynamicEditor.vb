''' <summary>
''' Shows a concatenated-field list control for the edited object; unlike the value editors it
''' keeps no PropertyInfo and attaches no change handler, so no write-back happens in this class.
''' </summary>
Public Class ConcatListDynamicEditor
  Inherits BaseDynamicEditor

  Private cntConcat As CntConcatList

  ''' <summary>
  ''' The manifest editor passed here is handed on to every CntConcatList this editor creates.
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
    Dim epAtt As ConcatListDynamicEditorAttribute = att
    ' Fills the panel's last row and then adds one, so the next editor finds an empty last row.
    Dim row As Integer = tbl.RowCount - 1
    Dim lblCurId As Label = GetNewFieldLabel(epAtt.ClassName, epAtt.PropertyName)

    cntConcat = New CntConcatList()
    cntConcat.Dock = DockStyle.Fill
    cntConcat.Margin = New Padding(2, 4, 2, 5)
    cntConcat.ManifestEditor = Me.ManifestEditor
    tbl.Controls.Add(lblCurId, 0, row)
    tbl.Controls.Add(cntConcat, 1, row)
    AddControlDescription(cntConcat, epAtt.ClassName, epAtt.PropertyName)

    tbl.RowCount += 1
    ' The whole edited object, not a value read through p, is assigned as ConcatField; p is
    ' never used by this editor.
    cntConcat.ConcatField = obj
    cntConcat.LoadList()
    AddHandler cntConcat.Enter, AddressOf Enter
  End Sub

End Class

Public Class ConcatListDynamicEditorAttribute
  Inherits BaseDynamicEditorAttribute

  Sub New(ByVal className As String, ByVal propertyName As String)
    MyBase.New(className, propertyName)
  End Sub

End Class
