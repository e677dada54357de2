Public Class FrmFilterDirectoryPropertiesNonVisual
    Inherits FrmBaseProperties

    ''' <summary>
    ''' Returns an empty display name; FrmFilterDirectoryProperties overrides this to return the
    ''' directory's name.
    ''' </summary>
    Protected Overrides Function GetEntityDisplayName() As String
        Return String.Empty
    End Function
End Class
