Imports LanviRio.Domain.KeyValueSetting

Namespace Database
    Public Class NavigationPanelKeyValueContainer
        Implements IKeyValueContainer

        ''' <summary>
        ''' Whether the navigation pane is docked open on the left.
        ''' </summary>
        Public Property Show As Boolean = True
    End Class
End Namespace
