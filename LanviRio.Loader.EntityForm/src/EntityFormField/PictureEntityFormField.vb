Imports LanviRio.Common.Attributes
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityFormEditor
Imports LanviRio.UI.Components

Namespace EntityFormField

    ''' <summary>
    ''' Picture field whose value is the Bitmap held by a PictureField control, limited to
    ''' info.MaximumSize.
    ''' </summary>
    Public Class PictureEntityFormField

        Inherits BaseEntityFormField(Of Bitmap)

        Private ReadOnly cntPicture As PictureField

        <InfoConstructor>
        Public Sub New(manifest As IManifest, tbl As TableLayoutPanel, info As PictureEntityFormFieldInfo, changedEvent As ValueChangedEventHandler)

            MyBase.New(manifest)

            Dim row = tbl.RowCount - 1
            Dim lbl = GetNewFieldLabel(info.Name)
            ' Height is taken from MaximumSize.Height so the row is as tall as the largest allowed
            ' picture.
            cntPicture = New PictureField With {
                .Dock = DockStyle.Fill,
                .Margin = New Padding(2, 4, 2, 5),
                .Height = info.MaximumSize.Height,
                .MaximumPictureSize = info.MaximumSize
            }
            tbl.Controls.Add(lbl, 0, row)
            tbl.Controls.Add(cntPicture, 1, row)
            tbl.RowCount += 1
            AddHandler cntPicture.PictureChanged, AddressOf PictureChanged
            AddHandler ValueChanged, changedEvent 'AddHandlerCall

        End Sub

        Public Overrides ReadOnly Property EditControl As Control
            Get
                Return cntPicture
            End Get
        End Property

        Private Sub PictureChanged(sender As Object, e As EventArgs)
            ' PictureChanged also fires when SetEntityFieldValue assigns a picture; the flag drops
            ' those so only user changes are reported.
            If SuspressChangedEvents Then Return
            OnValueChanged(GetEntityFieldValue)
        End Sub

        Public Overrides Function GetEntityFieldValue() As Bitmap
            ' Reads straight from the control; this class keeps no copy of the picture.
            Return cntPicture.Picture
        End Function

        Public Overrides Sub SetEntityFieldValue(value As Bitmap)
            SuspressChangedEvents = True
            cntPicture.Picture = value
            SuspressChangedEvents = False
        End Sub

    End Class

End Namespace
