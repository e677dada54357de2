Namespace Global.LanviRio.Settings.Editor.Local
    ''' <summary>
    ''' The Editor's stored ColorScheme: 0 light (default), 1 dark, 2 follow the Windows colour mode.
    ''' </summary>
    Public Enum DarkModeOption
        Normal = 0
        Dark = 1
        FollowWindows = 2
    End Enum
End Namespace
