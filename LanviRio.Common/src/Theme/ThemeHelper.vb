Namespace Theme
Public Module ThemeHelper

    ''' <summary>
    ''' Process-wide flag with no change event; readers must re-read it.
    ''' </summary>
    Public IsDarkMode As Boolean
End Module
End Namespace
