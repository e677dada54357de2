Imports LanviRio.Common.Attributes
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.UI.Components

Namespace EntityFormField

    ''' <summary>
    ''' Time-of-day field using an up-down time picker with a checkbox, where the unchecked state
    ''' stands for no time.
    ''' </summary>
    Public Class TimeEntityFormField

        Inherits BaseEntityFormField(Of TimeOnly)

        Private ReadOnly dtp As DateTimePicker

        <InfoConstructor>
        Public Sub New(manifest As IManifest, tbl As TableLayoutPanel, info As BaseEntityFormFieldInfo, changedEvent As ValueChangedEventHandler)

            MyBase.New(manifest)

            Dim row = tbl.RowCount - 1
            Dim lbl = GetNewFieldLabel(info.Name)
            ' ShowCheckBox supplies the Checked state that GetEntityFieldValue and
            ' SetEntityFieldValue use as "has a value".
            dtp = New DateTimePickerEx With {
                .Dock = DockStyle.Fill,
                .Margin = New Padding(2, 4, 2, 5),
                .Format = DateTimePickerFormat.Time,
                .ShowUpDown = True,
                .ShowCheckBox = True,
                .AllowDrop = False
            }
            tbl.Controls.Add(lbl, 0, row)
            tbl.Controls.Add(dtp, 1, row)
            tbl.RowCount += 1
            AddHandler dtp.ValueChanged, AddressOf DateTimePickerValueChanged
            AddHandler ValueChanged, changedEvent 'AddHandlerCall

        End Sub

        Public Overrides ReadOnly Property EditControl As Control
            Get
                Return dtp
            End Get
        End Property

        Private Sub DateTimePickerValueChanged(sender As Object, e As EventArgs)
            If SuspressChangedEvents Then Return
            OnValueChanged(GetEntityFieldValue)
        End Sub

        Public Overrides Function GetEntityFieldValue() As TimeOnly
            ' Unchecked returns the default TimeOnly (00:00:00), so the default value means "no
            ' time".
            If dtp.Checked Then
                Return TimeOnly.FromDateTime(dtp.Value)
            Else
                Return Nothing
            End If
        End Function

        Public Overrides Sub SetEntityFieldValue(value As TimeOnly)
            SuspressChangedEvents = True
            ' The default value unchecks the picker and leaves its time, so a time of exactly
            ' 00:00:00 is read back as unchecked.
            If value <> Nothing Then
                ' The picker needs a full DateTime, so the date is fixed to 2000-01-01 and only
                ' the time part is read back; e.g. 14:30:15.250 becomes 14:30:15, since
                ' milliseconds are not passed.
                dtp.Value = New DateTime(2000, 1, 1, value.Hour, value.Minute, value.Second)
                dtp.Checked = True
            Else
                dtp.Checked = False
            End If
            SuspressChangedEvents = False
        End Sub

    End Class

End Namespace
