Imports System.ComponentModel
Imports System.Windows.Forms
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Domain.Filter
Imports LanviRio.Loader.Manifest
Imports LanviRio.Settings
Imports LanviRio.UI.Components
Imports LanviRio.UI.Viewer.Controls
Imports LanviRio.Settings.Viewer.Local

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Code Generator Declared Variables"

#End Region

#Region "Variables"

    ''' <summary>
    ''' DatabaseState raises DatabaseOpened, DatabaseClosing and DatabaseClosed, which drive the
    ''' handlers below. The Manifest property also reads through it.
    ''' </summary>
    Private WithEvents DatabaseState As New DatabaseController
    ''' <summary>
    ''' DatabaseClosing sets this and EntityFormManager to Nothing, so both can be used only between
    ''' a database opening and the next close that is not an application exit.
    ''' </summary>
    Private WithEvents DocumentPanelManager As DocumentPanelManager
    Private WithEvents EntityFormManager As EntityFormManager
    Private WithEvents AutoUpdateController As New AutoUpdate.AutoUpdateController

    Private WithEvents panWelcome As PanWelcome
    ''' <summary>
    ''' The three document panels are disposed and set to Nothing when a database closes, so code
    ''' touching them must run while a database is open.
    ''' </summary>
    Private WithEvents docSummary As PanSummary
    Private WithEvents docFilters As PanFilters
    Private WithEvents docTags As PanTags

    ''' <summary>
    ''' Actions queued while the constructor runs. DatabaseOpened inserts its first-filter
    ''' activation at index 0, so it comes ahead of the splash, update-notice and backup entries
    ''' already queued.
    ''' </summary>
    Private delayedActionsToShown As New List(Of Action)

    Private ReadOnly formWindowStateNormalInfo As New WindowStateNormalInfo

    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.DatabaseApplicationProViewer)

    Private constructorDatabaseMigrationRequired As Boolean = False

    ' Keep a list of buttons that lead to form boundary improprieties (they are slightly outside the form and
    ' we want to take a screenshot of the main form for the help...)
    Private toolStripList As New List(Of ToolStrip)

#End Region

#Region "Properties"

    ''' <summary>
    ''' This returns DatabaseState's manifest. The handlers below dereference it without checks, so
    ''' they rely on a database being open.
    ''' </summary>
    Public ReadOnly Property Manifest As EntityManifest
        Get
            Return DatabaseState.Manifest
        End Get
    End Property

#End Region

#Region "Constructors"

    Public Sub New()

        ' This runs before InitializeComponent and uses the same stored percentage that
        ' StaMainFontPercentage later displays.
        FontSizePercentageHelper.SetOrIgnore(KeyValueSettings.Instance.MainForm.ApplicationFontPercentage)

        ' End stops the whole application at once when the license is not accepted, before any
        ' control is created.
        If Not LicenseController.IsLicenseAccepted(KeyValueSettings.Instance.MainForm) Then
            End
        End If

        AutoUpdateController.CheckForBetaUpdates = KeyValueSettings.Instance.MainForm.CheckForBetaUpdates

        InitializeFormAppearance()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        MnuMainDebug.DropDownDirection = ToolStripDropDownDirection.BelowLeft
        ' The designer text holds a {0} placeholder, which is filled with the application title.
        MnuMainHelpVisitWebsite.Text = String.Format(MnuMainHelpVisitWebsite.Text, My.Application.Info.Title)

        ' Set the font size AFTER the InitializeComponents in order to reduce the change of bug (even though
        ' the InitializeComponent already does that job)
        AdjustFonts()

        ' Scale the toolbar icons depending on the current scaling factor
        Dim formGraphics As Graphics = CreateGraphics()
        ' The form's Graphics is passed in so menu and status icons are scaled for the current
        ' display scaling.
        ImageScalingHelper.ScaleMenuStrip(MnuMain, formGraphics)
        ImageScalingHelper.ScaleStatusStrip(StaMain, formGraphics)
        formGraphics.Dispose()

        ' The form starts with an empty toolbar. LoadToolbar fills it only once a database opens,
        ' and closing clears it again.
        ClearToolbar()

        ' Set the visibility of certain menus and toolstrip items
        MnuMainDebug.Visible = My.Application.CommandLineParameters.Debug
        StaMainAppVersion.Text = My.Application.Info.Version.ToString()
        StaMainFontPercentage.Text = String.Format("{0} %", KeyValueSettings.Instance.MainForm.ApplicationFontPercentage)

        ' A Nothing info gives the no-database title. DatabaseOpened passes Manifest.Info instead.
        UpdateFormTile(Nothing)
        ' Setting ManifestIsOpen and then calling LoadLayout re-evaluates which controls are
        ' enabled. The same pair runs with True on open and with False on close.
        CntRequiresConditions.ManifestIsOpen = False
        CntRequiresConditions.LoadLayout()

        ' The dialog is queued rather than shown here, because the constructor runs before the
        ' form is displayed.
        If KeyValueSettings.Instance.MainForm.ShowSplashScreen Then
            delayedActionsToShown.Add(Sub() Call New FrmSplashScreen(FrmSplashScreen.AppType.Viewer).ShowDialog())
        End If

        If KeyValueSettings.Instance.MainForm.AppUpdated Then
            delayedActionsToShown.Add(Sub() Call New FrmAppUpdated().ShowDialog())
        End If

        ' Initialize the DockLayout
        InitializeDockPanelWithoutManifest()

        ' A database opened from the command line is handled while constructorDone is still False,
        ' so DatabaseOpened queues its backup and first-filter activation instead of running them.
        If (My.Application.CommandLineParameters.ManifestPath <> Nothing) Then
            OpenDatabase(My.Application.CommandLineParameters.ManifestPath)
        End If

        ' The update check is skipped on first start even when startup checks are enabled.
        If KeyValueSettings.Instance.MainForm.CheckForUpdatesAtStartup And Not KeyValueSettings.Instance.MainForm.FirstStart Then
            AutoUpdateController.CheckForUpdatesAsync()
        End If

        ' Saved window settings are applied last, after every control and the dock layout exist.
        FormSettingHelper.ApplySettingsToForm(Me, KeyValueSettings.Instance.MainForm)

        ' Mark construction as done so that some opening code are put on hold until after this s am
        constructorDone = True

    End Sub

#End Region

#Region "Event Handlers"

    Private Sub DatabaseOpened(sender As Object, e As EventArgs) Handles DatabaseState.DatabaseOpened

        ' Drawing and layout stay suspended for the whole rebuild and are resumed at the end in
        ' reverse order.
        Me.SuspendDrawing()

        SuspendLayout()

        If panWelcome IsNot Nothing Then
            panWelcome.Close()
            panWelcome.Dispose()
        End If

        ' The manifest log is saved on every open, before any backup is taken.
        Factory.GetManifestLogRepositoryInstance(Manifest).Save()

        If LanviRio.Settings.Viewer.Database.KeyValueSettings.Instance.EntityForm.BackupOnDatabaseOpen Then

            ' For example, a file opened from the command line runs BackupDatabase only after the
            ' form is shown, while one opened later from a menu backs up immediately.
            If constructorDone Then
                BackupDatabase()
            Else
                delayedActionsToShown.Add(Sub() BackupDatabase())
            End If

        End If

        InitializeFormAppearance()
        InitializeDockPanelWithManifest()

        UpdateFormTile(Manifest.Info)

        ' The "&" makes the first letter of the entity name the menu access key, so "Books"
        ' becomes Alt+B.
        MnuMainDatabase.Text = "&" & Manifest.EntityDefinition.Name

        MnuMainEntityLists.DocumentPanelManager = DocumentPanelManager

        LoadToolbar()

        ' Open all startup filters
        Dim filterRepo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(Manifest)
        ' The first panel is remembered because every later ShowFilter call may bring its own
        ' panel forward. Re-showing the first one at the end leaves it active rather than the last
        ' one opened.
        Dim firstStartupFilterShown As PanBase = Nothing

        ' If reading or showing the startup filters throws, the stored startup list is cleared and
        ' no panel is activated. Panels already shown before the failure remain open.
        Try
            Dim filters As IEntityCollection(Of EntityFilter) = filterRepo.GetByIsStartup()
            For Each ef As EntityFilter In filters

                Dim panel As PanBase = DocumentPanelManager.ShowFilter(ef)
                If firstStartupFilterShown Is Nothing Then
                    firstStartupFilterShown = panel
                End If
            Next

        Catch ex As Exception

            ' We only get here when the past enum value of EntityNames is different from the current one.
            ' Possibly because we are on unstable
            filterRepo.ClearStartupFiltersList()
            firstStartupFilterShown = Nothing

        End Try

        If firstStartupFilterShown IsNot Nothing Then
            If constructorDone Then
                DocumentPanelManager.ShowExistingPanel(firstStartupFilterShown)
            Else
                delayedActionsToShown.Insert(0, Sub() DocumentPanelManager.ShowExistingPanel(firstStartupFilterShown))
            End If

        End If

        ' Keep a container of opened databases
        If KeyValueSettings.Instance.MainForm.RecentlyOpenedEnabled Then

            ' Different casings of the same file count as one entry, but the path is kept as it is
            ' (file names are case-sensitive on Linux). An existing entry is moved to the front; for
            ' example, [b, a] becomes [a, b] when a is opened.
            KeyValueSettings.Instance.MainForm.RecentlyOpenedPaths.RemoveAll(Function(p) p.ToLower() = Manifest.DatabaseConnection.Path.ToLower())
            KeyValueSettings.Instance.MainForm.RecentlyOpenedPaths.Insert(0, Manifest.DatabaseConnection.Path)

            ' Take(9) caps the list at the nine most recent paths, dropping the oldest.
            KeyValueSettings.Instance.MainForm.RecentlyOpenedPaths = KeyValueSettings.Instance.MainForm.RecentlyOpenedPaths.Take(9).ToList()
        End If

        CntRequiresConditions.ManifestIsOpen = True
        CntRequiresConditions.LoadLayout()

        ResumeLayout()
        Me.ResumeDrawing()

    End Sub

    Private Sub DatabaseClosing(sender As Object, e As FormClosingEventArgs) Handles DatabaseState.DatabaseClosing

        ' Save the docSummary settings to the database prior to close it
        docSummary.StoreLayoutSettings()

        ' Save the new database settings (for Summary Tab)
        Factory.GetKeyValueSettingRepositoryInstance(Manifest, LanviRio.Settings.Viewer.Database.KeyValueSettings.Instance).Save()

        ' On ApplicationExitCall only the settings above are saved. Panels, managers and menus are
        ' left untouched because the application is ending anyway.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then

            Me.SuspendDrawing()
            SuspendLayout()

            ' Entity forms are closed before the document panels, and only then are both managers
            ' released.
            EntityFormManager.CloseAll()
            DocumentPanelManager.CloseAll(True)

            UpdateFormTile(Nothing)

            MnuMainDatabase.Text = LangResource.Entity

            ' The filter menu's own cleanup handler is reused to reset its items.
            MnuMainFilter_Cleanup(sender, e)
            ClearToolbar()

            EntityFormManager = Nothing
            DocumentPanelManager = Nothing

            MnuMainEntityLists.DocumentPanelManager = Nothing

            ' The panels are disposed and set to Nothing, so the next DatabaseOpened builds fresh
            ' ones.
            docSummary.Dispose()
            docFilters.Dispose()
            docTags.Dispose()

            docSummary = Nothing
            docFilters = Nothing
            docTags = Nothing

            CntRequiresConditions.ManifestIsOpen = False
            CntRequiresConditions.LoadLayout()

            ' Force a Garbage collection of the old database variables
            GCHelper.CollectAndWaitForPendingFinalizers()

            ResumeLayout()
            Me.ResumeDrawing()
        End If

    End Sub

    ''' <summary>
    ''' After a close, the dock layout is rebuilt in its no-database form, the same way the
    ''' constructor sets it up.
    ''' </summary>
    Private Sub DatabaseClosed(sender As Object, e As EventArgs) Handles DatabaseState.DatabaseClosed

        ' Initialize the DockLayout
        InitializeDockPanelWithoutManifest()

    End Sub

    Private Sub SaveLocalSettings()
        ' When the recent list is disabled, it is emptied before saving, so the stored settings
        ' keep no paths.
        If Not KeyValueSettings.Instance.MainForm.RecentlyOpenedEnabled Then
            ' Clear the LastOpenedPaths in case the user decided to empty the list
            KeyValueSettings.Instance.MainForm.RecentlyOpenedPaths.Clear()
        End If

        My.Application.LocalSettingsManager.SaveSettings()
    End Sub

#End Region

End Class
