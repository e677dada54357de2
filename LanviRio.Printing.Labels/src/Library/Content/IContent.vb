Imports LanviRio.Domain.Manifest

Namespace Library.Content
    Public Interface IContent
        ''' <summary>
        ''' Implementations draw their content onto g within the bounds of r.
        ''' </summary>
        Sub Draw(g As Graphics, r As RectangleF)
    End Interface
End Namespace
