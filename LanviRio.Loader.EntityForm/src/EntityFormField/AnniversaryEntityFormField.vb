Option Strict On
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.UI.Components.Controls.ExtendedBasis
Imports LanviRio.Common.Attributes
Imports Vb = Microsoft.VisualBasic
Imports Ve = Microsoft.VisualBasic.CompilerServices


Namespace EntityFormField
  ''' <summary>
  ''' Shows a date as read-only short-date text in a newly added row of the form's table; the box is
  ''' left empty for the default Date value. SetEntityFieldValue writes without reporting. Any other
  ''' text change is converted back with CDate and reported through ValueChanged.
  ''' </summary>
  Public Class AnniversaryEntityFormField
    Inherits BaseEntityFormField(Of DateTime)

    Private ReadOnly txt As TextBox

    ''' <summary>
    ''' Reads only Name from the info and, like the other fields, fills the table's last row before
    ''' appending an empty one.
    ''' </summary>
    <InfoConstructor>
    Public Sub New(manifest As IManifest,
                   tbl As TableLayoutPanel,
                   info As StringEntityFormFieldInfo,
                   changedEvent As ValueChangedEventHandler)
      MyBase.New(manifest)

      'Csak a legutolsó sor módosítható, egyébként negatív indexű sorok keletkeznének
      Dim lastRow = tbl.RowCount - 1s

      'Címke
      Dim lbl = GetNewFieldLabel(info.Name)

      'Beviteli mező hozzáadása
      txt = New TextBoxReadOnly With {
        .Dock = System.Windows.Forms.DockStyle.Fill,
        .Margin = New System.Windows.Forms.Padding(2, 4, 2, 5),
        .ReadOnly = True,
        .BorderStyle = BorderStyle.FixedSingle
      }

      tbl.Controls.Add(lbl, 0, lastRow)
      tbl.Controls.Add(txt, 1, lastRow)
      tbl.RowCount = tbl.RowCount + 1s

      AddHandler txt.TextChanged, AddressOf TextChanged
      AddHandler MyBase.ValueChanged, changedEvent
      AddHandler txt.GotFocus, AddressOf GotFocus
    End Sub

    Public Overrides ReadOnly Property EditControl As Control
      Get
        Return txt
      End Get
    End Property

    Private Sub TextChanged(sender As Object, e As EventArgs)
      If Not SuspressChangedEvents Then
        OnValueChanged(GetEntityFieldValue)
      End If
    End Sub

    ''' <summary>
    ''' CDate reads the short-date text in the current culture, so values written by
    ''' SetEntityFieldValue convert back. The empty text used for the default Date value throws here
    ''' instead of returning that value.
    ''' </summary>
    Public Overrides Function GetEntityFieldValue() As Date
      Return CDate(txt.Text)
    End Function

    Public Overrides Sub SetEntityFieldValue(value As Date)
      SuspressChangedEvents = True
      If value = Nothing Then
        txt.Text = String.Empty
      Else
        ' Only the date part is shown, so a value that carries a time of day reads back as
        ' midnight of the same day.
        txt.Text = value.ToShortDateString
      End If
      SuspressChangedEvents = False
    End Sub

    Private Sub GotFocus(sender As Object, e As EventArgs)
      txt.SelectAll()
    End Sub
  End Class
End Namespace
