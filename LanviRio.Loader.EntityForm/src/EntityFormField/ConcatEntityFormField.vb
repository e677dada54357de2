Option Strict On
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.UI.Components.Controls.ExtendedBasis
Imports LanviRio.Common.Attributes
Imports Vb = Microsoft.VisualBasic
Imports Ve = Microsoft.VisualBasic.CompilerServices


Namespace EntityFormField
  ''' <summary>
  ''' Shows a string as read-only text in a newly added row of the form's table. SetEntityFieldValue
  ''' writes the text without reporting it. Any other change is reported through ValueChanged with
  ''' the text as it stands.
  ''' </summary>
  Public Class ConcatEntityFormField
    Inherits BaseEntityFormField(Of String)

    Private ReadOnly txt As TextBox

    ''' <summary>
    ''' Only Name is read from the info. The current last row is filled and one empty row is
    ''' appended, so the table must start with at least one row.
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
      ' The caller's handler receives the string itself on each reported change.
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

    Public Overrides Function GetEntityFieldValue() As String
      Return txt.Text
    End Function

    Public Overrides Sub SetEntityFieldValue(value As String)
      SuspressChangedEvents = True
      txt.Text = value
      SuspressChangedEvents = False
    End Sub

    Private Sub GotFocus(sender As Object, e As EventArgs)
      ' Runs on every focus gain, so the whole value is highlighted each time the box is entered.
      txt.SelectAll()
    End Sub
  End Class
End Namespace
