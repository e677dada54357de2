Public Class FrmEntityFilterPropertiesNonVisual
    Inherits FrmBaseProperties

    ''' <summary>
    ''' Returns an empty display name; FrmEntityFilterProperties overrides this to return the
    ''' filter's name.
    ''' </summary>
    Protected Overrides Function GetEntityDisplayName() As String
        Return String.Empty
    End Function
End Class
