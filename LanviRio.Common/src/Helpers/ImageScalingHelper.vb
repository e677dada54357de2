Namespace Helpers

    ''' <summary>
    ''' Scales strip image sizes, single images and image lists by the graphics DPI divided by 96,
    ''' the Windows 100% baseline, so at 144 DPI a 16x16 size becomes 24x24. Each strip method
    ''' multiplies the strip's current ImageScalingSize, so calling it twice scales twice.
    ''' </summary>
    Public Class ImageScalingHelper

        Public Shared Sub ScaleToolStrip(tlb As ToolStrip, g As System.Drawing.Graphics)
            'Set Autosize to false, to preserve and apply the new ImageScalingSize values
            tlb.AutoSize = False
            ' CInt rounds to the nearest integer, e.g. a width of 16 at 120 DPI gives 16 * 1.25 =
            ' 20.
            Dim newWidth As Integer = CInt(tlb.ImageScalingSize.Width * (g.DpiX / 96))
            Dim newHeight As Integer = CInt(tlb.ImageScalingSize.Height * (g.DpiY / 96))
            tlb.ImageScalingSize = New System.Drawing.Size(newWidth, newHeight)
            'Then, reset it
            tlb.AutoSize = True
        End Sub

        Public Shared Sub ScaleMenuStrip(mnu As MenuStrip, g As System.Drawing.Graphics)
            ' Unlike ScaleToolStrip, the menu, status and context strip methods set
            ' ImageScalingSize without toggling AutoSize.
            Dim newWidth As Integer = CInt(mnu.ImageScalingSize.Width * (g.DpiX / 96))
            Dim newHeight As Integer = CInt(mnu.ImageScalingSize.Height * (g.DpiY / 96))
            mnu.ImageScalingSize = New System.Drawing.Size(newWidth, newHeight)
        End Sub

        Public Shared Sub ScaleStatusStrip(sta As StatusStrip, g As System.Drawing.Graphics)
            Dim newWidth As Integer = CInt(sta.ImageScalingSize.Width * (g.DpiX / 96))
            Dim newHeight As Integer = CInt(sta.ImageScalingSize.Height * (g.DpiY / 96))
            sta.ImageScalingSize = New System.Drawing.Size(newWidth, newHeight)
        End Sub

        Public Shared Sub ScaleContextMenuStrip(cms As ContextMenuStrip, g As System.Drawing.Graphics)
            Dim newWidth As Integer = CInt(cms.ImageScalingSize.Width * (g.DpiX / 96))
            Dim newHeight As Integer = CInt(cms.ImageScalingSize.Height * (g.DpiY / 96))
            cms.ImageScalingSize = New System.Drawing.Size(newWidth, newHeight)
        End Sub

        Public Shared Function ScaleImage(img As System.Drawing.Image, g As System.Drawing.Graphics) As System.Drawing.Image
            Dim scaleX As Single = g.DpiX / 96
            Dim scaleY As Single = g.DpiY / 96
            ' Returns a new stretched Bitmap and leaves img untouched; the caller owns the result
            ' and must dispose it.
            Return New Bitmap(img, CInt(img.Width * scaleX), CInt(img.Height * scaleY))
        End Function

        Public Shared Sub ScaleImageList(imgMaster As ImageList, imgSlave As ImageList, g As System.Drawing.Graphics)
            Dim scaleX As Single = g.DpiX / 96
            Dim scaleY As Single = g.DpiY / 96

            ' imgSlave's ImageSize is scaled from its own current value, not from the sizes of the
            ' master images.
            imgSlave.ImageSize = New Size(CInt(imgSlave.ImageSize.Width * scaleX), CInt(imgSlave.ImageSize.Height * scaleY))

            ' Scaled copies are appended in master order, so their indices match imgMaster only
            ' when imgSlave starts empty.
            For Each it As System.Drawing.Image In imgMaster.Images
                Dim newImg As New Bitmap(it, New Size(CInt(it.Width * scaleX), CInt(it.Height * scaleY)))
                imgSlave.Images.Add(newImg)
            Next
        End Sub

    End Class

End Namespace
