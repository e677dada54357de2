Imports System.Drawing
Imports System.Drawing.Drawing2D
Namespace Library.Content
''' <summary>
''' Draw leaves the graphics untouched, so any area given to it stays blank.
''' </summary>
Public Class EmptyContent
    Implements IContent

    Public Sub Draw(g As Graphics, r As RectangleF) Implements IContent.Draw
        'nothing...
    End Sub
End Class
End Namespace
