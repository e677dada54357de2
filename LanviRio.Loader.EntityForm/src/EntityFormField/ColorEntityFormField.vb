Option Strict On
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.UI.Components
Imports LanviRio.Common.Attributes
Imports Vb = Microsoft.VisualBasic
Imports Ve = Microsoft.VisualBasic.CompilerServices

Namespace EntityFormField
  ''' <summary>
  ''' Edits a Color with a ColorField placed in a newly added row of the form's table, next to its
  ''' caption. Each ColorChanged from the picker is forwarded as ValueChanged with the current
  ''' Color, except while SetEntityFieldValue is writing the value.
  ''' </summary>
  Public Class ColorEntityFormField
    Inherits BaseEntityFormField(Of Drawing.Color)

    Private ReadOnly colPicker As ColorField

    ''' <summary>
    ''' Reads only Name from the info. It fills the table's last row and appends an empty row for
    ''' the next field.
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
      colPicker = New ColorField With {
        .Dock = System.Windows.Forms.DockStyle.Fill,
        .Margin = New System.Windows.Forms.Padding(2, 4, 2, 5)
      }

      tbl.Controls.Add(lbl, 0, lastRow)
      tbl.Controls.Add(colPicker, 1, lastRow)
      tbl.RowCount = tbl.RowCount + 1s

      ' The caller's handler is attached to the base event, so it receives the Color itself rather
      ' than the control's event arguments.
      AddHandler colPicker.ColorChanged, AddressOf ColorValueChanged
      AddHandler MyBase.ValueChanged, changedEvent
    End Sub

    Public Overrides ReadOnly Property EditControl As Windows.Forms.Control
      Get
        Return colPicker
      End Get
    End Property

    Private Sub ColorValueChanged(sender As Object, e As EventArgs)
      If Not SuspressChangedEvents Then
        OnValueChanged(GetEntityFieldValue)
      End If
    End Sub

    Public Overrides Function GetEntityFieldValue() As Drawing.Color
      Return colPicker.Color
    End Function

    Public Overrides Sub SetEntityFieldValue(value As Drawing.Color)
      ' The flag covers the whole assignment, so any ColorChanged the picker raises while taking
      ' the new value is not reported.
      SuspressChangedEvents = True
      colPicker.Color = value
      SuspressChangedEvents = False
    End Sub
  End Class
End Namespace
