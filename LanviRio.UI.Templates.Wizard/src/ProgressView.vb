''' <summary>
''' Tiles a one-pixel bitmap in the system window colour as its background, exposed through
''' GeneratedBackGroundImage; the field initializer creates it before the constructor colours it.
''' </summary>
Public Class ProgressView : Inherits ListView

    Sub New()
        _GeneratedBackGroundImage.SetPixel(0, 0, SystemColors.Window)
        MyBase.BackgroundImage = _GeneratedBackGroundImage
        MyBase.BackgroundImageTiled = True
    End Sub

    Private _GeneratedBackGroundImage As New System.Drawing.Bitmap(1, 1)

    Public ReadOnly Property GeneratedBackGroundImage() As Bitmap
        Get
            Return _GeneratedBackGroundImage
        End Get
    End Property
End Class
