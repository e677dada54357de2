Option Strict On
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.UI.Components
Imports LanviRio.Common.Attributes
Imports Vb = Microsoft.VisualBasic
Imports Ve = Microsoft.VisualBasic.CompilerServices

Namespace EntityFormField
  ''' <summary>
  ''' Edits a date with a date picker that has a check box, placed in a newly added row of the
  ''' form's table. An unchecked picker stands for the default Date value in both directions. Picker
  ''' changes are forwarded through ValueChanged except during SetEntityFieldValue, and dropped text
  ''' is accepted only when it parses as a date.
  ''' </summary>
  Public Class DateEntityFormField
    Inherits BaseEntityFormField(Of Date)

    ''' <summary>
    ''' Declared as DateTimePicker but holds a DateTimePickerEx.
    ''' </summary>
    Private ReadOnly dtp As DateTimePicker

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
      dtp = New DateTimePickerEx With {
        .Dock = DockStyle.Fill,
        .Margin = New Padding(2, 4, 2, 5),
        .ShowCheckBox = True,
        .Format = DateTimePickerFormat.Short,
        .AllowDrop = True
      }

      tbl.Controls.Add(lbl, 0, lastRow)
      tbl.Controls.Add(dtp, 1, lastRow)
      tbl.RowCount = tbl.RowCount + 1s

      AddHandler dtp.ValueChanged, AddressOf DateTimePickerValueChanged
      AddHandler MyBase.ValueChanged, changedEvent
      AddHandler dtp.DragOver, AddressOf DragOver
      AddHandler dtp.DragDrop, AddressOf DragDrop
    End Sub

    Public Overrides ReadOnly Property EditControl As Control
      Get
        Return dtp
      End Get
    End Property

    Private Sub DateTimePickerValueChanged(sender As Object, e As EventArgs)
      If Not SuspressChangedEvents Then
        OnValueChanged(GetEntityFieldValue)
      End If
    End Sub

    Public Overrides Function GetEntityFieldValue() As Date
      Dim result As Date
      ' An unchecked picker still holds a Value, so Checked decides whether the result is that
      ' value or the default Date.
      If dtp.Checked Then
        result = dtp.Value
      Else
        result = Nothing
      End If
      Return result
    End Function

    Public Overrides Sub SetEntityFieldValue(value As Date)
      SuspressChangedEvents = True
      ' For the default Date, only Checked is cleared and the previous Value stays in the picker.
      ' GetEntityFieldValue ignores Value while the picker is unchecked, so the field still reads
      ' back as the default.
      If value <> Nothing Then
        dtp.Value = value
        dtp.Checked = True
      Else
        dtp.Checked = False
      End If
      SuspressChangedEvents = False
    End Sub

    Private Sub DragOver(sender As Object, e As DragEventArgs)
      ' Sets Copy only for text that Date.TryParse accepts in the current culture; for any other
      ' text, Effect is left unchanged.
      If e.Data.GetDataPresent(DataFormats.StringFormat) Then
        Dim s = CStr(e.Data.GetData(DataFormats.StringFormat))
        Dim parsed As Date
        If Date.TryParse(s, parsed) Then
          e.Effect = DragDropEffects.Copy
        End If
      End If
    End Sub

    Private Sub DragDrop(sender As Object, e As DragEventArgs)
      If e.Data.GetDataPresent(DataFormats.StringFormat) Then
        Dim parsed As Date
        If Date.TryParse(CStr(e.Data.GetData(DataFormats.StringFormat)), parsed) Then
          ' Checked is set before Value, so when the picker reports the new value,
          ' GetEntityFieldValue already reads the dropped date. No flag is set, so the drop is
          ' reported like a user edit.
          dtp.Checked = True
          dtp.Value = parsed
        End If
      End If
    End Sub

  End Class
End Namespace
