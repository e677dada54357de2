''' <summary>
''' Holds an icon bitmap that is set only in the constructor and read through IconBitmap.
''' </summary>
Public Class PanEntityAppearanceInfo

#Region " Constructor "

    Sub New(iconBitmap As Bitmap)
        _IconBitmap = iconBitmap
    End Sub

#End Region

    Public ReadOnly Property IconBitmap As Bitmap
End Class
