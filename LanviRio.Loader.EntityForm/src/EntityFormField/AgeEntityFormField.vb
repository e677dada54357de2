Option Strict On
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.UI.Components.Controls.ExtendedBasis
Imports LanviRio.Common.Attributes
Imports Vb = Microsoft.VisualBasic
Imports Ve = Microsoft.VisualBasic.CompilerServices


Namespace EntityFormField
  ''' <summary>
  ''' Shows an integer as read-only text in a newly added row of the form's table.
  ''' SetEntityFieldValue writes values without reporting them. Any other text change is parsed back
  ''' to an integer and reported through ValueChanged.
  ''' </summary>
  Public Class AgeEntityFormField
    Inherits BaseEntityFormField(Of Integer)

    Private ReadOnly txt As TextBox

    ''' <summary>
    ''' Only Name is read from the info. The table must already have at least one row, because the
    ''' field fills the current last row and then adds an empty row for the next field.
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
      ' For example, with RowCount 3 the label and the box go into row 2, RowCount becomes 4, and
      ' the next field fills row 3.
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

    Public Overrides Function GetEntityFieldValue() As Integer
      ' CInt converts the text using the current culture, so empty or non-numeric text throws,
      ' both here and when TextChanged calls this method.
      Return CInt(txt.Text)
    End Function

    Public Overrides Sub SetEntityFieldValue(value As Integer)
      SuspressChangedEvents = True
      txt.Text = value.ToString
      SuspressChangedEvents = False
    End Sub

    Private Sub GotFocus(sender As Object, e As EventArgs)
      txt.SelectAll()
    End Sub
  End Class
End Namespace
