Imports LanviRio.Common.Attributes
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.UI.Components.Controls.ExtendedBasis

Namespace EntityFormField

    ''' <summary>
    ''' Read-only display of an integer id: no control event is wired to OnValueChanged, and the
    ''' changedEvent argument is never subscribed.
    ''' </summary>
    Public Class IdEntityFormField

        Inherits BaseEntityFormField(Of Integer)

        Private ReadOnly txt As TextBox

        <InfoConstructor>
        Public Sub New(manifest As IManifest, tbl As TableLayoutPanel, info As BaseEntityFormFieldInfo, changedEvent As ValueChangedEventHandler)

            MyBase.New(manifest)

            ' Uses the table's last row for label and text box, then adds a row for the next
            ' field.
            Dim row = tbl.RowCount - 1
            Dim lbl = GetNewFieldLabel(info.Name)
            ' ReadOnly stops the user from editing, so the text only changes through
            ' SetEntityFieldValue.
            txt = New TextBoxReadOnly With {
                .Dock = DockStyle.Fill,
                .Margin = New Padding(2, 4, 2, 5),
                .ReadOnly = True,
                .BorderStyle = BorderStyle.FixedSingle
            }
            tbl.Controls.Add(lbl, 0, row)
            tbl.Controls.Add(txt, 1, row)
            tbl.RowCount += 1

        End Sub

        Public Overrides ReadOnly Property EditControl As Control
            Get
                Return txt
            End Get
        End Property

        Public Overrides Function GetEntityFieldValue() As Integer
            ' CInt parses the displayed text, so reading works only after SetEntityFieldValue has
            ' written a number; on empty text the conversion throws.
            Return CInt(txt.Text)
        End Function

        Public Overrides Sub SetEntityFieldValue(value As Integer)
            SuspressChangedEvents = True
            txt.Text = CStr(value)
            SuspressChangedEvents = False
        End Sub

    End Class

End Namespace
