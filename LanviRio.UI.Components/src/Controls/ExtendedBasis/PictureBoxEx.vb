Imports System.Windows.Forms
Imports System.ComponentModel

Namespace Controls.ExtendedBasis
''' <summary>
''' PictureBox that picks its SizeMode from the image size at paint time and can start a drag of its
''' image.
''' </summary>
Public Class PictureBoxEx
    Inherits PictureBox

    Public Sub New()
        MyBase.New()
        AutoSizePicture = True
    End Sub

    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Property AutoSizePicture As Boolean

    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        Dim myImage As Image = Me.Image

        ' With AutoSizePicture off, whatever SizeMode was set elsewhere is kept.
        If Not (myImage Is Nothing) And AutoSizePicture Then
            ' An image larger than the box in either dimension is zoomed to fit; for example, an
            ' 800x600 image in a 400x300 box is zoomed, and a 200x100 image is centered at its own
            ' size.
            If (Image.Size.Width > Size.Width Or Image.Size.Height > Size.Height) Then
                Me.SizeMode = PictureBoxSizeMode.Zoom
            Else
                Me.SizeMode = PictureBoxSizeMode.CenterImage
            End If
        End If

        MyBase.OnPaint(pe)
    End Sub

    Private Sub StartDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        If Me.AllowDrop And e.Button = Windows.Forms.MouseButtons.Left _
           And Not Image Is Nothing Then
            Dim mstream As New IO.MemoryStream
            Dim mbstream As New IO.MemoryStream

            With Me
                ' The image is written as a BMP file into memory, and its bytes feed the
                ' device-independent bitmap built below.
                .Image.Save(mstream, Drawing.Imaging.ImageFormat.Bmp)
                ' The image itself is offered alongside the bitmap stream in the single drag below.

                Dim bmpbuf As Byte() = mstream.ToArray
                ' Skipping the first 14 bytes drops the BMP file header, leaving the bitmap info
                ' header and pixel data that the DeviceIndependentBitmap format holds.
                mbstream.Write(bmpbuf, 14, CType(mstream.Length - 14, Integer))
                mbstream.Position = 0

                Dim da As New DataObject
                da.SetData("DeviceIndependentBitmap", mbstream)
                da.SetData(DataFormats.Bitmap, .Image)
                .DoDragDrop(da, DragDropEffects.Copy)

                mstream.Close()
            End With
        End If
    End Sub

End Class
End Namespace
