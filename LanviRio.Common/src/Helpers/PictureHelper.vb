Imports System.Drawing

Namespace Helpers

    ''' <summary>
    ''' Resizes a bitmap to fit inside a target size while keeping its aspect ratio.
    ''' </summary>
    Public Class PictureHelper

        Public Shared Function ScaleImage(ByVal OldImage As Bitmap, ByVal TargetSize As Size) As Bitmap
            Dim dTargetHeight As Integer = TargetSize.Height
            ' Fits the height first and falls back to fitting the width: 400x200 into 100x100
            ' gives width 200, which is too wide, so the result is 100x50.
            Dim dTargetWidth As Integer = CInt((dTargetHeight / OldImage.Height) * OldImage.Width)
            If dTargetWidth > TargetSize.Width Then
                dTargetWidth = TargetSize.Width
                dTargetHeight = CInt((dTargetWidth / OldImage.Width) * OldImage.Height)
            End If
            Return New Bitmap(OldImage, dTargetWidth, dTargetHeight)
        End Function

    End Class

End Namespace
