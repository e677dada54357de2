''' <summary>
''' The stored ColorScheme setting: 0 light (default), 1 dark, 2 follow the system.
''' </summary>
Public Enum SettingsColorSchemeType
    Light = 0
    Dark = 1
    System = 2
End Enum
