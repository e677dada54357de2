Namespace Global.LanviRio.Settings

    ''' <summary>
    ''' A window's stored placement: its normal-state bounds and whether it was maximized.
    ''' FormSettingHelper reads and writes it.
    ''' </summary>
    Public Interface IFormAppearanceSettings
        Property Width As Integer
        Property Height As Integer
        Property Maximized As Boolean
        Property X As Integer
        Property Y As Integer
    End Interface

End Namespace
