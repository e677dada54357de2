''' <summary>
''' Hosts a single dynamic editor that fills the whole panel.
''' </summary>
Public Class CntConfigureDefaultColumns

End Class
