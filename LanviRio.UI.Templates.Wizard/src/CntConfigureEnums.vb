''' <summary>
''' Pairs an enums tree with the dynamic editor that it drives.
''' </summary>
Public Class CntConfigureEnums

End Class
