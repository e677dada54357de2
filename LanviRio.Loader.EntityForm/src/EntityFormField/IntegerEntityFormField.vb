Imports LanviRio.Common.Attributes
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor

Namespace EntityFormField

    ''' <summary>
    ''' Integer spinner bounded by info.Min and info.Max that also accepts numeric text by drag and
    ''' drop.
    ''' </summary>
    Public Class IntegerEntityFormField

        Inherits BaseEntityFormField(Of Integer)

        Private WithEvents numUpDwn As NumericUpDown

        <InfoConstructor>
        Public Sub New(manifest As IManifest, tbl As TableLayoutPanel, info As IntegerEntityFormFieldInfo, changedEvent As ValueChangedEventHandler)

            MyBase.New(manifest)

            Dim row = tbl.RowCount - 1
            Dim lbl = GetNewFieldLabel(info.Name)
            ' DecimalPlaces 0 keeps Value whole, so Convert.ToInt32 in GetEntityFieldValue never
            ' rounds; AllowDrop is needed for the DragOver and DragDrop handlers to be called.
            numUpDwn = New NumericUpDown With {
                .BorderStyle = BorderStyle.FixedSingle,
                .Dock = DockStyle.Fill,
                .Margin = New Padding(2, 4, 2, 5),
                .Maximum = info.Max,
                .Minimum = info.Min,
                .DecimalPlaces = 0,
                .AllowDrop = True
            }
            tbl.Controls.Add(lbl, 0, row)
            tbl.Controls.Add(numUpDwn, 1, row)
            tbl.RowCount += 1
            AddHandler numUpDwn.ValueChanged, AddressOf NumericUpDownValueChanged
            ' TextChanged is routed here too, so typing is reported as the number the field shows.
            AddHandler numUpDwn.TextChanged, AddressOf NumericUpDownValueChanged
            AddHandler ValueChanged, changedEvent 'AddHandlerCall
            AddHandler numUpDwn.GotFocus, AddressOf GotFocus
            AddHandler numUpDwn.DragOver, AddressOf DragOver
            AddHandler numUpDwn.DragDrop, AddressOf DragDrop

        End Sub

        Public Overrides ReadOnly Property EditControl As Control
            Get
                Return numUpDwn
            End Get
        End Property

        Private Sub NumericUpDownValueChanged(sender As Object, e As EventArgs)
            If SuspressChangedEvents Then Return
            OnValueChanged(GetEntityFieldValue)
        End Sub

        Public Overrides Function GetEntityFieldValue() As Integer
            ' The shown text, kept inside Minimum..Maximum as Value keeps it: Mono's NumericUpDown
            ' has not always parsed typed text into Value yet when TextChanged is raised.
            Dim shown As Decimal
            If Decimal.TryParse(numUpDwn.Text, shown) Then Return Convert.ToInt32(Math.Min(Math.Max(shown, numUpDwn.Minimum), numUpDwn.Maximum))
            Return Convert.ToInt32(numUpDwn.Value)
        End Function

        Public Overrides Sub SetEntityFieldValue(value As Integer)
            ' Out-of-range values are clamped instead of assigned, because NumericUpDown throws
            ' when Value lies outside Minimum..Maximum; e.g. Min 0, Max 10, value 15 sets 10.
            ' These early returns skip the suppression flag set below.
            If value < numUpDwn.Minimum Then
                numUpDwn.Value = numUpDwn.Minimum
                Return
            End If
            If value > numUpDwn.Maximum Then
                numUpDwn.Value = numUpDwn.Maximum
                Return
            End If
            SuspressChangedEvents = True
            numUpDwn.Value = value
            SuspressChangedEvents = False
        End Sub

        Private Sub GotFocus(sender As Object, e As EventArgs)
            ' Selecting the whole text on focus lets a typed number replace the old one.
            Call numUpDwn.Select(0, numUpDwn.Text.Length)
        End Sub

        Private Sub DragOver(sender As Object, e As DragEventArgs)
            ' Copy is offered only for string data that parses to an integer inside the range;
            ' e.g. "42" with Maximum 10 leaves the effect unset and the drop is refused.
            If e.Data.GetDataPresent(DataFormats.StringFormat) Then
                Dim num As Integer
                If Integer.TryParse(CStr(e.Data.GetData(DataFormats.StringFormat)), num) Then
                    If num >= numUpDwn.Minimum And num <= numUpDwn.Maximum Then e.Effect = DragDropEffects.Copy
                End If
            End If
        End Sub

        Private Sub DragDrop(sender As Object, e As DragEventArgs)
            If e.Data.GetDataPresent(DataFormats.StringFormat) Then
                Dim num As Integer
                If Integer.TryParse(CStr(e.Data.GetData(DataFormats.StringFormat)), num) Then
                    ' The drop repeats the checks on its own data; assigning Value with the flag
                    ' off raises ValueChanged, so the drop is reported as a user change.
                    If num >= numUpDwn.Minimum And num <= numUpDwn.Maximum Then numUpDwn.Value = num
                End If
            End If
        End Sub

    End Class

End Namespace
