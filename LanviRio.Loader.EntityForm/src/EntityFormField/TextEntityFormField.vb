Imports LanviRio.Common.Attributes
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor

Namespace EntityFormField

    ''' <summary>
    ''' Multi-line text field with both scroll bars, its height from info.EditorHeight and typed
    ''' length limited to info.MaxLenght; strings can be dropped in.
    ''' </summary>
    Public Class TextEntityFormField

        Inherits BaseEntityFormField(Of String)

        Private ReadOnly txt As TextBox

        <InfoConstructor>
        Public Sub New(manifest As IManifest, tbl As TableLayoutPanel, info As TextEntityFormFieldInfo, changedEvent As ValueChangedEventHandler)

            MyBase.New(manifest)

            Dim row = tbl.RowCount - 1
            Dim lbl = GetNewFieldLabel(info.Name)
            ' Multiline is needed for Height to take effect, since a single-line TextBox sizes
            ' itself to its font.
            txt = New TextBox With {
                .Dock = DockStyle.Fill,
                .Margin = New Padding(2, 4, 2, 5),
                .MaxLength = info.MaxLenght,
                .Multiline = True,
                .Height = info.EditorHeight,
                .ScrollBars = ScrollBars.Both,
                .AllowDrop = True,
                .BorderStyle = BorderStyle.FixedSingle
            }
            tbl.Controls.Add(lbl, 0, row)
            tbl.Controls.Add(txt, 1, row)
            tbl.RowCount += 1
            AddHandler txt.TextChanged, AddressOf TextChanged
            AddHandler ValueChanged, changedEvent 'AddHandlerCall
            AddHandler txt.GotFocus, AddressOf GotFocus
            AddHandler txt.DragOver, AddressOf DragOver
            AddHandler txt.DragDrop, AddressOf DragDrop

        End Sub

        Public Overrides ReadOnly Property EditControl As Control
            Get
                Return txt
            End Get
        End Property

        Private Sub TextChanged(sender As Object, e As EventArgs)
            ' Programmatic sets run with the flag on and are dropped here; typing and drops are
            ' reported with the current text.
            If SuspressChangedEvents Then Return
            OnValueChanged(GetEntityFieldValue)
        End Sub

        Public Overrides Function GetEntityFieldValue() As String
            Return txt.Text
        End Function

        Public Overrides Sub SetEntityFieldValue(value As String)
            SuspressChangedEvents = True
            ' Bracketed by the flag so this assignment's TextChanged is not reported as a user
            ' edit.
            txt.Text = value
            SuspressChangedEvents = False
        End Sub

        Private Sub GotFocus(sender As Object, e As EventArgs)
            ' Selecting all on focus lets typing replace the whole value.
            Call txt.SelectAll()
        End Sub

        Private Sub DragOver(sender As Object, e As DragEventArgs)
            ' Any string data is accepted as a copy, with no length check.
            If e.Data.GetDataPresent(DataFormats.StringFormat) Then
                e.Effect = DragDropEffects.Copy
            End If
        End Sub

        Private Sub DragDrop(sender As Object, e As DragEventArgs)
            If e.Data.GetDataPresent(DataFormats.StringFormat) Then
                ' A drop replaces the whole text, not the selection; with the flag off the change
                ' is reported.
                txt.Text = CStr(e.Data.GetData(DataFormats.StringFormat))
            End If
        End Sub

    End Class

End Namespace
