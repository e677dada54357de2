Option Strict On
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.UI.Components.Controls.ExtendedBasis
Imports LanviRio.Common.Attributes
Imports Vb = Microsoft.VisualBasic
Imports Ve = Microsoft.VisualBasic.CompilerServices


Namespace EntityFormField
  ''' <summary>
  ''' Edits a Double with a DoubleBox limited to the info's Min and Max, placed in a newly added row
  ''' of the form's table. The box's changes are forwarded through ValueChanged, and loaded values
  ''' are clamped to the range. Dropped text is accepted only when it parses to a number inside the
  ''' range.
  ''' </summary>
  Public Class DoubleEntityFormField
    Inherits BaseEntityFormField(Of Double)

    Private ReadOnly dblBox As UI.Components.DoubleBox

    <InfoConstructor>
    Public Sub New(manifest As IManifest,
                   tbl As TableLayoutPanel,
                   info As DoubleEntityFormFieldInfo,
                   changedEvent As ValueChangedEventHandler)
      MyBase.New(manifest)

      'Csak a legutolsó sor módosítható, egyébként negatív indexű sorok keletkeznének
      Dim lastRow = tbl.RowCount - 1s

      'Címke
      Dim lbl = GetNewFieldLabel(info.Name)

      'Beviteli mező hozzáadása
      dblBox = New UI.Components.DoubleBox With {
        .Dock = System.Windows.Forms.DockStyle.Fill,
        .Margin = New System.Windows.Forms.Padding(2, 4, 2, 5)
      }
      ' This range is used again by SetEntityFieldValue and by both drag handlers.
      dblBox.Maximum = info.Max
      dblBox.Minimum = info.Min
      dblBox.AllowDrop = True
      dblBox.BorderStyle = BorderStyle.FixedSingle

      tbl.Controls.Add(lbl, 0, lastRow)
      tbl.Controls.Add(dblBox, 1, lastRow)
      tbl.RowCount = tbl.RowCount + 1s

      AddHandler dblBox.ValueChanged, AddressOf DoubleBoxValueChanged
      AddHandler MyBase.ValueChanged, changedEvent
      AddHandler dblBox.GotFocus, AddressOf GotFocus
      AddHandler dblBox.DragOver, AddressOf DragOver
      AddHandler dblBox.DragDrop, AddressOf DragDrop
    End Sub

    Public Overrides ReadOnly Property EditControl As Control
      Get
        Return dblBox
      End Get
    End Property

    Private Sub DoubleBoxValueChanged(sender As Object, e As EventArgs)
      If Not SuspressChangedEvents Then
        OnValueChanged(GetEntityFieldValue)
      End If
    End Sub

    Public Overrides Function GetEntityFieldValue() As Double
      Return dblBox.Value
    End Function

    Public Overrides Sub SetEntityFieldValue(value As Double)
      ' Out-of-range values are clamped; for example, with Min 0 and Max 100 a value of 150
      ' becomes 100. Only the in-range branch sets the suppression flag, so a clamped assignment
      ' can be reported through ValueChanged as a change.
      If value < dblBox.Minimum Then
        dblBox.Value = dblBox.Minimum
      ElseIf value > dblBox.Maximum Then
        dblBox.Value = dblBox.Maximum
      Else
        SuspressChangedEvents = True
        dblBox.Value = value
        SuspressChangedEvents = False
      End If
    End Sub

    Private Sub GotFocus(sender As Object, e As EventArgs)
      dblBox.SelectAll()
    End Sub

    Private Sub DragOver(sender As Object, e As DragEventArgs)
      If e.Data.GetDataPresent(DataFormats.StringFormat) Then
        Dim s = CStr(e.Data.GetData(DataFormats.StringFormat))
        Dim parsed As Double
        ' Double.TryParse uses the current culture and allows group separators. With a comma as
        ' the group separator, "1,5" parses as 15, which is then checked against the range.
        If Double.TryParse(s, parsed) Then
          'Intervallumon belül ?
          If parsed >= dblBox.Minimum And parsed <= dblBox.Maximum Then
            ' Reached only for numbers inside the range. An out-of-range number is not clamped:
            ' "12" with a range of 0 to 10 leaves Effect unchanged.
            e.Effect = DragDropEffects.Copy
          End If
        End If
      End If
    End Sub

    Private Sub DragDrop(sender As Object, e As DragEventArgs)
      If e.Data.GetDataPresent(DataFormats.StringFormat) Then
        Dim s = CStr(e.Data.GetData(DataFormats.StringFormat))
        Dim parsed As Double
        If Double.TryParse(s, parsed) Then
          'Intervallumon belül ?
          If parsed >= dblBox.Minimum And parsed <= dblBox.Maximum Then
            ' Assigned without the flag, so a successful drop is reported through ValueChanged
            ' like a user edit.
            dblBox.Value = parsed
          End If
        End If
      End If
    End Sub

  End Class
End Namespace
