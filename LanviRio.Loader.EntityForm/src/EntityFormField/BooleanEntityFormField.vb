Option Strict On
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.Common.Attributes

Namespace EntityFormField
  ''' <summary>
  ''' Edits a Boolean with a check box placed in a newly added row of the form's table, next to its
  ''' caption. User clicks are reported through ValueChanged with the new checked state. Writes from
  ''' SetEntityFieldValue are kept quiet by the suppression flag.
  ''' </summary>
  Public Class BooleanEntityFormField
    Inherits BaseEntityFormField(Of Boolean)

    Private ReadOnly chkValue As CheckBox

    ''' <summary>
    ''' Reads only Name from the info. The table must already have a last row to fill, and one empty
    ''' row is appended after it.
    ''' </summary>
    <InfoConstructor>
    Public Sub New(manifest As IManifest,
                   tbl As TableLayoutPanel,
                   info As BaseEntityFormFieldInfo,
                   changedEvent As ValueChangedEventHandler)
      MyBase.New(manifest)

      'Csak a legutolsó sor módosítható, egyébként negatív indexű sorok keletkeznének
      Dim lastRow = tbl.RowCount - 1s

      'Címke
      Dim lbl = GetNewFieldLabel(info.Name)

      'Beviteli mező hozzáadása
      chkValue = New CheckBox With {
        .Dock = System.Windows.Forms.DockStyle.Fill,
        .Margin = New System.Windows.Forms.Padding(2, 4, 2, 5)
      }

      tbl.Controls.Add(lbl, 0, lastRow)
      tbl.Controls.Add(chkValue, 1, lastRow)
      tbl.RowCount = tbl.RowCount + 1s

      ' CheckedChanged fires both for clicks and for assignments in SetEntityFieldValue, so the
      ' handler relies on the flag to tell them apart.
      AddHandler chkValue.CheckedChanged, AddressOf CheckboxValueChanged
      AddHandler MyBase.ValueChanged, changedEvent
    End Sub

    Public Overrides ReadOnly Property EditControl As Control
      Get
        Return chkValue
      End Get
    End Property

    Private Sub CheckboxValueChanged(sender As Object, e As EventArgs)
      If Not SuspressChangedEvents Then
        OnValueChanged(GetEntityFieldValue)
      End If
    End Sub

    Public Overrides Function GetEntityFieldValue() As Boolean
      Return chkValue.Checked
    End Function

    Public Overrides Sub SetEntityFieldValue(value As Boolean)
      SuspressChangedEvents = True
      chkValue.Checked = value
      SuspressChangedEvents = False
    End Sub
  End Class
End Namespace
