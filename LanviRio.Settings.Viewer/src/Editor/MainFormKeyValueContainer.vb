Imports LanviRio.Domain.KeyValueSetting

Namespace Global.LanviRio.Settings.Editor.Local
    ''' <summary>
    ''' The Editor's main window and start-up settings.
    ''' </summary>
    Public Class MainFormKeyValueContainer
        Implements IKeyValueContainer
        Implements IFormAppearanceSettings
        Implements ILicenseAgreement

        ''' <summary>
        ''' A DarkModeOption value.
        ''' </summary>
        Public Property ColorScheme As Integer = DarkModeOption.FollowWindows

        ''' <summary>
        ''' The default size is 600 by 495, not the 0 that lets the database's entity form compute
        ''' its own size.
        ''' </summary>
        Public Property Width As Integer = 600 Implements IFormAppearanceSettings.Width
        Public Property Height As Integer = 495 Implements IFormAppearanceSettings.Height
        ''' <summary>
        ''' Fresh defaults start maximized.
        ''' </summary>
        Public Property Maximized As Boolean = True Implements IFormAppearanceSettings.Maximized
        ''' <summary>
        ''' X and Y have no initializer and start at 0.
        ''' </summary>
        Public Property X As Integer Implements IFormAppearanceSettings.X
        Public Property Y As Integer Implements IFormAppearanceSettings.Y

        Public Property ShowSplashScreen As Boolean = True
        Public Property ShowDirtyDataConfirmation As Boolean = True
        Public Property ShowAppExitConfirmation As Boolean = True
        Public Property CheckForUpdatesAtStartup As Boolean = True
        Public Property CheckForBetaUpdates As Boolean = False

        ''' <summary>
        ''' A percentage where 100 means the unchanged size.
        ''' </summary>
        Public Property ApplicationFontPercentage As Integer = 100
        ''' <summary>
        ''' False until it is set; it is read through ILicenseAgreement as well as directly.
        ''' </summary>
        Public Property LicenseAgreementAccepted As Boolean = False Implements ILicenseAgreement.LicenseAgreementAccepted
        Public Property AppLanguage As String = String.Empty
        ''' <summary>
        ''' True in fresh defaults, including after KeyValueSettings.ResetInstance swaps in a new
        ''' root.
        ''' </summary>
        Public Property FirstStart As Boolean = True
    End Class
End Namespace
