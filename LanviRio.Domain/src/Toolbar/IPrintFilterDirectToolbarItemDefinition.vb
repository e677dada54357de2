Namespace Toolbar

    ''' <summary>
    ''' Adds two read-only values to the base toolbar item: a plugin name and an integer preset id.
    ''' </summary>
    Public Interface IPrintFilterDirectToolbarItemDefinition
        Inherits IBaseToolbarItemDefinition

        ReadOnly Property PluginName As String

        ReadOnly Property PresetId As Integer

    End Interface

End Namespace
