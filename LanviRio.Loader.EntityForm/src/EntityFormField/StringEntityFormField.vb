Imports LanviRio.Common.Attributes
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor

Namespace EntityFormField

    ''' <summary>
    ''' Single-line text field limited to info.MaxLenght typed characters that also takes strings by
    ''' drag and drop.
    ''' </summary>
    Public Class stringEntityFormField

        Inherits BaseEntityFormField(Of String)

        Private ReadOnly txt As TextBox

        <InfoConstructor>
        Public Sub New(manifest As IManifest, tbl As TableLayoutPanel, info As StringEntityFormFieldInfo, changedEvent As ValueChangedEventHandler)

            MyBase.New(manifest)

            Dim row = tbl.RowCount - 1
            Dim lbl = GetNewFieldLabel(info.Name)
            ' MaxLength limits only what the user types; text set through SetEntityFieldValue or a
            ' drop is not cut to it.
            txt = New TextBox With {
                .Dock = DockStyle.Fill,
                .Margin = New Padding(2, 4, 2, 5),
                .MaxLength = info.MaxLenght,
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
            ' The flag is true only inside SetEntityFieldValue, so only user edits and drops reach
            ' ValueChanged.
            If SuspressChangedEvents Then Return
            OnValueChanged(GetEntityFieldValue)
        End Sub

        Public Overrides Function GetEntityFieldValue() As String
            Return txt.Text
        End Function

        Public Overrides Sub SetEntityFieldValue(value As String)
            ' The flag stops the TextChanged raised by this assignment from being reported as a
            ' user edit.
            SuspressChangedEvents = True
            txt.Text = value
            SuspressChangedEvents = False
        End Sub

        Private Sub GotFocus(sender As Object, e As EventArgs)
            ' Selecting all on focus lets typing replace the whole value.
            Call txt.SelectAll()
        End Sub

        Private Sub DragOver(sender As Object, e As DragEventArgs)
            ' Any string data is accepted, with no length check.
            If e.Data.GetDataPresent(DataFormats.StringFormat) Then
                e.Effect = DragDropEffects.Copy
            End If
        End Sub

        Private Sub DragDrop(sender As Object, e As DragEventArgs)
            If e.Data.GetDataPresent(DataFormats.StringFormat) Then
                ' A drop replaces the whole text; with the flag off, TextChanged reports it as a
                ' user change.
                txt.Text = CStr(e.Data.GetData(DataFormats.StringFormat))
            End If
        End Sub

    End Class

End Namespace
