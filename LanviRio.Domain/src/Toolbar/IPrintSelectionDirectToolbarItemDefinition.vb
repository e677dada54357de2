Namespace Toolbar

    ''' <summary>
    ''' Carries the same plugin name and preset id pair as the filter variant, and both are
    ''' read-only here too.
    ''' </summary>
    Public Interface IPrintSelectionDirectToolbarItemDefinition
        Inherits IBaseToolbarItemDefinition

        ReadOnly Property PluginName As String

        ReadOnly Property PresetId As Integer

    End Interface

End Namespace
