Imports LanviRio.Domain.KeyValueSetting

Namespace Local
    ''' <summary>
    ''' Only the members marked Implements satisfy IFormAppearanceSettings and ILicenseAgreement;
    ''' every other property is reachable only through this concrete type.
    ''' </summary>
    Public Class MainFormKeyValueContainer
        Implements IKeyValueContainer
        Implements IFormAppearanceSettings
        Implements ILicenseAgreement

        Public Property ColorScheme As Integer = 2

        ''' <summary>
        ''' The window starts at 600 by 495 with X and Y at 0, but Maximized also starts True.
        ''' </summary>
        Public Property Width As Integer = 600 Implements IFormAppearanceSettings.Width
        Public Property Height As Integer = 495 Implements IFormAppearanceSettings.Height
        Public Property Maximized As Boolean = True Implements IFormAppearanceSettings.Maximized
        Public Property X As Integer Implements IFormAppearanceSettings.X
        Public Property Y As Integer Implements IFormAppearanceSettings.Y

        ''' <summary>
        ''' Pane sizes are Double, unlike the Integer window size, and both start at 300.
        ''' </summary>
        Public Property LeftPaneWidth As Double = 300
        Public Property LeftPaneAutoHide As Boolean = True
        Public Property BottomPaneHeight As Double = 300
        Public Property BottomPaneVisible As Boolean = True

        Public Property ShowSplashScreen As Boolean = True
        Public Property ShowDirtyDataConfirmation As Boolean = True
        Public Property ShowAppExitConfirmation As Boolean = True
        Public Property CheckForUpdatesAtStartup As Boolean = True
        Public Property CheckForBetaUpdates As Boolean = False

        Public Property ApplicationFontPercentage As Integer = 100
        Public Property LicenseAgreementAccepted As Boolean = False Implements ILicenseAgreement.LicenseAgreementAccepted
        Public Property RecentlyOpenedEnabled As Boolean = True
        ''' <summary>
        ''' Starts as an empty list rather than Nothing, so a new instance can be added to at once;
        ''' nothing here limits its length or removes duplicates.
        ''' </summary>
        Public Property RecentlyOpenedPaths As New List(Of String)

        Public Property AppLanguage As String = String.Empty
        ''' <summary>
        ''' FirstStart starts True and AppUpdated starts False, and no code in this class ever
        ''' changes either flag.
        ''' </summary>
        Public Property FirstStart As Boolean = True
        Public Property AppUpdated As Boolean = False


#Region "Data Colors"
        ''' <summary>
        ''' Each colour has its own Enable flag: both colours start as WhiteSmoke, with alternate
        ''' rows off and the sort column on.
        ''' </summary>
        Public Property ObjectListAlternateRowColor As Color = Color.WhiteSmoke
        Public Property ObjectListAlternateRowColorEnable As Boolean = False

        Public Property ObjectListSortColumnColor As Color = Color.WhiteSmoke
        Public Property ObjectListSortColumnColorEnable As Boolean = True
#End Region

    End Class
End Namespace
