Option Strict On
Option Explicit On

Imports Microsoft.VisualBasic.ApplicationServices
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.Common.Language.Helpers
Imports LanviRio.UI.Editor.My.Resources
Imports LanviRio.Common.Theme
Imports LanviRio.Common.XmlSettings
Imports LanviRio.Settings.Editor.Local
Imports LanviRio.UI.Components
Imports LanviRio.UI.ErrorHandling

Namespace My
    
    Partial Friend Class MyApplication
        
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub
        
        Public WithEvents LocalSettingsManager As XmlSettingsController
        
        Private _CommandLineParameters As CommandlineResult
        
        Public ReadOnly Property CommandLineParameters As CommandlineResult
            Get
                Return _CommandLineParameters
            End Get
        End Property
        
        Private Sub IntializeApplication()
            'initialize the application
            Dim commandLineParser As New CommandlineParser(My.Application.CommandLineArgs)
            _CommandLineParameters = commandLineParser.Parse()
            InitializeDataDirectory()
            LoadLocalSettings()
        End Sub
        
        Public Sub IntializeApplicationInternalLaunch(ByVal commandLineParameters As CommandlineResult) 'Internally Launched
            'initialize the application
            _CommandLineParameters = commandLineParameters
            InitializeDataDirectory()
            LoadLocalSettings()
        End Sub
        
        Private Sub MyApplication_ApplyApplicationDefaults()
            Select Case KeyValueSettings.Instance.MainForm.ColorScheme
                Case DarkModeOption.Dark
                    ActivateDarkTheme()
                Case DarkModeOption.FollowWindows
                    If Object.Equals(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Themes\Personalize", "AppsUseLightTheme", 1), 0) Then
                        ActivateDarkTheme()
                    End If
                Case DarkModeOption.Normal
            End Select
        End Sub

        Private Sub ActivateDarkTheme()
            ThemeHelper.IsDarkMode = True
        End Sub
        
        Private Sub MyApplication_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup
            IntializeApplication()
            MyApplication_ApplyApplicationDefaults()
            If KeyValueSettings.Instance.MainForm.AppLanguage <> [String].Empty Then
                Dim availableLanguages As IEnumerable(Of Globalization.CultureInfo) = LanguageHelper.GetAllAvailableLanguages()
                Try
                    Dim setCulture = Globalization.CultureInfo.GetCultureInfo(KeyValueSettings.Instance.MainForm.AppLanguage)
                    If availableLanguages.Contains(setCulture) Then
                        Globalization.CultureInfo.CurrentUICulture = setCulture
                    End If
                Catch ex As Exception
                End Try
            End If
            'fixes issues reading floats from files which would not parse due to commas
            If Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator <> "." Then
                Windows.Forms.Application.AddMessageFilter(New CommaMessageFilter())
            End If
            Dim backupPath As String = DataDirectoryHelper.GetEditorBackupsDir()
            Try
                System.IO.Directory.CreateDirectory(backupPath)
            Catch ex As Exception
                Windows.Forms.MessageBox.Show(String.Format(LangResource.UnableToCreateEditorBackupDirectory0TheApplicationWillNowExit, backupPath) & Environment.NewLine & Environment.NewLine & ex.Message, String.Format(LangResource.DatabaseProgrammaProFatalError, My.Application.Info.Title), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                End
            End Try
        End Sub
        
        Private Sub InitializeDataDirectory()
            Dim dataDir As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Database Application Pro 8")
            Dim oldDir = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Database Programma Pro 8")
            If IO.Directory.Exists(oldDir) Then
                dataDir = oldDir
            End If
            If CommandLineParameters.DataDirectory IsNot Nothing Then dataDir = CommandLineParameters.DataDirectory
            If CommandLineParameters.SingleDirectory = True Then
                dataDir = Windows.Forms.Application.StartupPath
            End If
            Try
                System.IO.Directory.CreateDirectory(dataDir)
            Catch ex As Exception
                Windows.Forms.MessageBox.Show(String.Format(LangResource.UnableToCreateDataDirectory0TheApplicationWillNowExit, dataDir) & Environment.NewLine & Environment.NewLine & ex.Message, String.Format(LangResource.DatabaseProgrammaProFatalError, My.Application.Info.Title), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
                End
            End Try
            DataDirectoryHelper.SetOrIgnore(dataDir)
            System.IO.Directory.CreateDirectory(DataDirectoryHelper.GetImageCacheDir)
        End Sub
        
        Private Sub LoadLocalSettings()
            Dim localSettingsPath As String = IO.Path.Combine(DataDirectoryHelper.DataDirectory, "settingsEditor.xml")
            LocalSettingsManager = New XmlSettingsController(localSettingsPath, KeyValueSettings.Instance)
            LocalSettingsManager.LoadSettings()
        End Sub
        
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs) Handles Me.UnhandledException
            ErrorLogging.ShowDialog(sender, e)
            End
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overloads Overrides Sub OnCreateMainForm()
            Me.MainForm = FrmMain
        End Sub
        
    End Class
    
End Namespace
