''' <summary>
''' Mutable holder; neither Location nor Size is validated or clamped.
''' </summary>
Public Class WindowStateNormalInfo
    Property Location As Drawing.Point
    Property Size As Drawing.Size
End Class
