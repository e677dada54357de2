Public Class ToolBarImageOverlay
    Private Const CONST_OverlayImageWidth As Integer = 22
    Private Const CONST_OverlayImageHeight As Integer = 22

    Public Shared Function CreateOverlayImage( _
        ByVal backimage As Bitmap, _
        ByVal overlayImage As Bitmap) As Image
        Dim width As Integer = CONST_OverlayImageWidth
        Dim height As Integer = CONST_OverlayImageHeight

        ' Scales the overlay to 22 by 22 pixels whatever its source size.
        Dim bitmap As Bitmap = New Bitmap(overlayImage, New Size(width, height))


        Dim g As Graphics = Graphics.FromImage(backimage)
        ' Draws into backimage itself with the overlay's top-left corner at 10,10, so the
        ' caller's bitmap is altered and returned, not copied.
        g.DrawImage(bitmap, 10, 10)
        g.Dispose()
        bitmap.Dispose()
        Return backimage

    End Function
End Class
