Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection.Emit
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.XmlSettings
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.KeyValueSetting
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Loader.Entity
Imports LanviRio.Settings.Viewer.Local
Imports Xunit

''' <summary>
''' The Viewer's local settings as its start-up joins them (My.Application.LoadLocalSettings): the
''' settingsViewer.xml in the data directory is read into KeyValueSettings.Instance through LanviRio.Common.XmlSettings'
''' XmlSettingsController, and written back by the same controller when the main form closes.
''' Each database keeps its own settings (Settings.Viewer.Database) in tbl_keyvalue_settings: the
''' Viewer saves them through the DAL's key/value repository when it closes the database, and the
''' manifest loader resets and loads them when the database is opened again.
''' </summary>
Public Class SettingsTests
    Implements IDisposable

    ''' <summary>
    ''' One entity with three fields (id, modified, name); displaynamefieldid points at the name
    ''' field, and the default column list shows only that field.
    ''' </summary>
    Private Const EntityXml As String =
        "<entity name=""Stamp"" nameplural=""Stamps"" databasetable=""tbl_stamps"" displaynamefieldid=""3"">" &
        "<category id=""1"" name=""General"" order=""1""/>" &
        "<fields>" &
        "<idfielddefinition id=""1"" name=""Id"" databasecolumn=""id"" order=""1"" categoryid=""1"" defaultcolumnwidth=""50""/>" &
        "<modifiedfielddefinition id=""2"" name=""Modified"" databasecolumn=""modified"" order=""2"" categoryid=""1"" defaultcolumnwidth=""90""/>" &
        "<stringfielddefinition id=""3"" name=""Name"" databasecolumn=""name"" order=""3"" categoryid=""1"" defaultcolumnwidth=""90"" maxlenght=""50""/>" &
        "</fields>" &
        "<defaultcolumns sortcolumnindex=""0"" sortorder=""0"" rowheight=""20""><column order=""1"" fieldid=""3"" width=""150""/></defaultcolumns></entity>"
    ''' <summary>
    ''' The id and scheme version in this text match those KeyValueManifest sets, and OpenDatabase
    ''' expects the database to hand back exactly this string.
    ''' </summary>
    Private Const RawManifest As String =
        "<?xml version=""1.0"" encoding=""utf-16""?><manifest id=""0b7e2c1d-5a4f-4e63-9d2a-1f0c3b4a5d6e"" schemeversion=""11""><mainformtoolbaritems/><entities>" &
        EntityXml & "</entities></manifest>"

    ''' <summary>
    ''' Each test instance gets its own folder, so the settings files and database of one test never
    ''' meet another's.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "lanvirio-settings-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_dir)
        ' KeyValueSettings.Instance is shared static state, so it is reset before each test so
        ' that the test starts from defaults.
        KeyValueSettings.ResetInstance()
    End Sub

    ''' <summary>
    ''' Both settings singletons are reset so that no later test sees this test's values; pools and
    ''' finalizers are cleared so no SQLite handle keeps a file open when the folder is deleted.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        KeyValueSettings.ResetInstance()
        Settings.Viewer.Database.KeyValueSettings.ResetInstance()
        SQLiteConnection.ClearAllPools()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Directory.Delete(_dir, True)
    End Sub

    ''' <summary>
    ''' Besides plain values, the file holds a Color as a signed ARGB integer (-65536 is FFFF0000,
    ''' red), a list as listitem children, an Int32 that does not parse and a key with no matching
    ''' setting.
    ''' </summary>
    Private Const SettingsXml As String =
        "<?xml version=""1.0"" encoding=""utf-8""?>" &
        "<settings version=""1"" modified=""1/2/2025 10:00:00"">" &
        "<item key=""mainform.width"" type=""Int32"">1024</item>" &
        "<item key=""mainform.height"" type=""Int32"">700</item>" &
        "<item key=""mainform.maximized"" type=""Boolean"">false</item>" &
        "<item key=""mainform.leftpanewidth"" type=""Double"">250.5</item>" &
        "<item key=""mainform.applanguage"" type=""String"">nl</item>" &
        "<item key=""mainform.licenseagreementaccepted"" type=""Boolean"">true</item>" &
        "<item key=""mainform.objectlistalternaterowcolor"" type=""Color"">-65536</item>" &
        "<item key=""mainform.recentlyopenedpaths"" type=""List`1""><listitem>/data/a.db</listitem><listitem>/data/b.db</listitem></item>" &
        "<item key=""mainform.applicationfontpercentage"" type=""Int32"">not a number</item>" &
        "<item key=""mainform.nosuchsetting"" type=""String"">ignored</item>" &
        "</settings>"

    <Fact>
    Public Sub LoadsWrittenSettingsFileAndSavesItBack()
        Dim file As String = Path.Combine(_dir, "settingsViewer.xml")
        System.IO.File.WriteAllText(file, SettingsXml)

        ' The controller is tied both to the file path and to the singleton it fills and later
        ' writes back from.
        Dim controller As New XmlSettingsController(file, CType(KeyValueSettings.Instance, IKeyValueContainer))
        controller.LoadSettings()

        Dim mainForm = KeyValueSettings.Instance.MainForm
        Assert.Equal(1024, mainForm.Width)
        Assert.Equal(700, mainForm.Height)
        Assert.False(mainForm.Maximized)
        Assert.Equal(250.5, mainForm.LeftPaneWidth)
        Assert.Equal("nl", mainForm.AppLanguage)
        Assert.True(mainForm.LicenseAgreementAccepted)
        Assert.Equal(Color.Red.ToArgb(), mainForm.ObjectListAlternateRowColor.ToArgb())
        Assert.Equal(New List(Of String) From {"/data/a.db", "/data/b.db"}, mainForm.RecentlyOpenedPaths)
        ' A value that does not convert leaves the default; settings the file lacks keep theirs.
        Assert.Equal(100, mainForm.ApplicationFontPercentage)
        ' showsplashscreen is not in the file, so its default of True stays.
        Assert.True(mainForm.ShowSplashScreen)

        ' The program changes some settings and saves them on close.
        mainForm.Width = 1280
        ' The list is changed in place, so the save writes the order c, a, b.
        mainForm.RecentlyOpenedPaths.Insert(0, "/data/c.db")
        mainForm.ShowSplashScreen = False
        controller.SaveSettings()

        Dim doc As New XmlDocument()
        doc.Load(file)
        Assert.Equal("1", doc.DocumentElement.GetAttribute("version"))
        ' The file is written again from the container: the new width, the showsplashscreen key
        ' that the loaded file lacked, and the Boolean written as lowercase "false".
        Assert.Equal("1280", doc.SelectSingleNode("/settings/item[@key='mainform.width']").InnerText)
        Assert.Equal("false", doc.SelectSingleNode("/settings/item[@key='mainform.showsplashscreen']").InnerText)
        Assert.Equal(3, doc.SelectNodes("/settings/item[@key='mainform.recentlyopenedpaths']/listitem").Count)
        ' The unknown key read from the old file is not written back, because the save writes only
        ' the settings the container has.
        Assert.Null(doc.SelectSingleNode("/settings/item[@key='mainform.nosuchsetting']"))

        ' The next start reads back what was saved.
        KeyValueSettings.ResetInstance()
        ' After the reset the width is back to its default of 600, so the values checked below can
        ' only come from the saved file.
        Assert.Equal(600, KeyValueSettings.Instance.MainForm.Width)
        ' A new controller is needed because the old one still refers to the instance that was
        ' just replaced.
        Dim nextStart As New XmlSettingsController(file, CType(KeyValueSettings.Instance, IKeyValueContainer))
        nextStart.LoadSettings()

        mainForm = KeyValueSettings.Instance.MainForm
        Assert.Equal(1280, mainForm.Width)
        Assert.Equal(700, mainForm.Height)
        Assert.False(mainForm.ShowSplashScreen)
        Assert.Equal("nl", mainForm.AppLanguage)
        Assert.Equal(250.5, mainForm.LeftPaneWidth)
        Assert.True(mainForm.LicenseAgreementAccepted)
        Assert.Equal(Color.Red.ToArgb(), mainForm.ObjectListAlternateRowColor.ToArgb())
        ' The list keeps the order it was saved in, with the inserted path first.
        Assert.Equal(New List(Of String) From {"/data/c.db", "/data/a.db", "/data/b.db"}, mainForm.RecentlyOpenedPaths)
    End Sub

    <Fact>
    Public Sub MissingSettingsFileKeepsDefaults()
        ' No file was written in this test's folder, so LoadSettings finds none and leaves the
        ' defaults: width 600 and the agreement not accepted.
        Dim controller As New XmlSettingsController(Path.Combine(_dir, "settingsViewer.xml"), CType(KeyValueSettings.Instance, IKeyValueContainer))
        controller.LoadSettings()

        Assert.Equal(600, KeyValueSettings.Instance.MainForm.Width)
        Assert.False(KeyValueSettings.Instance.MainForm.LicenseAgreementAccepted)
    End Sub

    <Fact>
    Public Sub DatabaseKeyValueSettingsAreSavedAndLoadedAgain()
        Dim file As String = Path.Combine(_dir, "settings.dbx1")
        ' The manifest built on a connection to the new file lets the database creator make the
        ' file with the entity's table and the key/value settings.
        Dim created As TestManifest = KeyValueManifest(New DAL.SQLite.DatabaseConnection(New DAL.SQLite.DatabaseConnectionInfo(file)))
        Dim result As New ValidationResult
        Factory.GetDatabaseCreatorInstance(created).CreateDatabase(result)
        Assert.True(result.Valid, String.Join(Environment.NewLine, result.Rules.Select(Function(r) r.ToString())))

        ' The Viewer opens the database: defaults first, then what the database holds (nothing yet).
        Dim manifest As TestManifest = OpenDatabase(file)
        Settings.Viewer.Database.KeyValueSettings.ResetInstance()
        Dim dbSettings = Settings.Viewer.Database.KeyValueSettings.Instance
        ' On a database that holds no settings yet, Load leaves every default as it was.
        Factory.GetKeyValueSettingRepositoryInstance(manifest, dbSettings).Load()
        Assert.True(dbSettings.SummaryPane.Visible)
        Assert.True(dbSettings.NavigationPane.Show)
        Assert.Equal(0, dbSettings.EntityForm.Width)
        Assert.Equal(String.Empty, dbSettings.ManifestInfo.Name)

        ' The user changes the panes, the entity form, the backup options, the database info and the
        ' mail settings; closing the database stores them.
        dbSettings.SummaryPane.Visible = False
        ' A list of integers is among the values stored, to check that it survives the round trip
        ' through the database.
        dbSettings.SummaryPane.TabSplittersDistance = New List(Of Integer) From {120, 80}
        dbSettings.SummaryPane.TabKeyColumnWidth = 150
        dbSettings.NavigationPane.Show = False
        dbSettings.EntityForm.Width = 640
        dbSettings.EntityForm.Height = 480
        dbSettings.EntityForm.Maximized = True
        dbSettings.EntityForm.BackupOnDatabaseOpen = False
        dbSettings.ManifestInfo.Name = "Stamps"
        dbSettings.ManifestInfo.Description = "My stamp collection"
        dbSettings.ManifestInfo.Administrator = "Jan"
        dbSettings.SmtpExport.SmtpServerAddress = "127.0.0.1"
        dbSettings.SmtpExport.SmtpServerPort = 2525
        dbSettings.SmtpExport.SmtpServerUseSsl = True
        Factory.GetKeyValueSettingRepositoryInstance(manifest, dbSettings).Save()

        ' Opened again later: a fresh manifest and fresh defaults, then the stored values.
        Dim reopened As TestManifest = OpenDatabase(file)
        Settings.Viewer.Database.KeyValueSettings.ResetInstance()
        dbSettings = Settings.Viewer.Database.KeyValueSettings.Instance
        ' Before Load the default is back, so the False checked after Load was read from the
        ' database.
        Assert.True(dbSettings.SummaryPane.Visible)
        Factory.GetKeyValueSettingRepositoryInstance(reopened, dbSettings).Load()

        Assert.False(dbSettings.SummaryPane.Visible)
        ' Settings that were never changed, such as Gridlines and BackupNotifyOnExcessiveAmount,
        ' keep their defaults after Load.
        Assert.True(dbSettings.SummaryPane.Gridlines)
        Assert.Equal(New List(Of Integer) From {120, 80}, dbSettings.SummaryPane.TabSplittersDistance)
        Assert.Equal(150, dbSettings.SummaryPane.TabKeyColumnWidth)
        Assert.False(dbSettings.NavigationPane.Show)
        Assert.Equal(640, dbSettings.EntityForm.Width)
        Assert.Equal(480, dbSettings.EntityForm.Height)
        Assert.True(dbSettings.EntityForm.Maximized)
        Assert.False(dbSettings.EntityForm.BackupOnDatabaseOpen)
        Assert.True(dbSettings.EntityForm.BackupNotifyOnExcessiveAmount)
        Assert.Equal("Stamps", dbSettings.ManifestInfo.Name)
        Assert.Equal("My stamp collection", dbSettings.ManifestInfo.Description)
        Assert.Equal("Jan", dbSettings.ManifestInfo.Administrator)
        Assert.Equal("127.0.0.1", dbSettings.SmtpExport.SmtpServerAddress)
        Assert.Equal(2525, dbSettings.SmtpExport.SmtpServerPort)
        Assert.True(dbSettings.SmtpExport.SmtpServerUseSsl)
    End Sub

    ''' <summary>
    ''' Opens a database file the way the DAL is asked to: connection from the path, manifest text
    ''' from the database.
    ''' </summary>
    Private Shared Function OpenDatabase(file As String) As TestManifest
        ' One ValidationResult collects the rules of both the connection and the manifest step, so
        ' a failure in either shows in the single assert.
        Dim result As New ValidationResult
        Dim loader As IDatabaseConnectionLoader = Factory.GetDatabaseConnectionLoaderInstance(file)
        loader.TryGetDatabaseConnection(result)
        Dim manifestLoader As IDatabaseManifestLoader = Factory.GetDatabaseManifestLoaderInstance(loader.DatabaseConnection)
        manifestLoader.TryGetManifestXml(result)
        Assert.True(result.Valid, String.Join(Environment.NewLine, result.Rules.Select(Function(r) r.ToString())))
        ' The manifest text is compared with RawManifest, so the creator must have stored it
        ' exactly as given.
        Assert.Equal(RawManifest, manifestLoader.ManifestXml)
        ' The returned manifest is built anew on the opened connection, not parsed from the XML
        ' read back.
        Return KeyValueManifest(loader.DatabaseConnection)
    End Function

    ''' <summary>
    ''' A manifest with one small entity (id, modified, name), enough for the DAL to create the
    ''' database and keep its key/value settings.
    ''' </summary>
    Private Shared Function KeyValueManifest(connection As IDatabaseConnection) As TestManifest
        ' The id and scheme versions match the attributes in RawManifest, so the stored text and
        ' this object describe the same manifest.
        Return New TestManifest(EntityXml, connection) With {.Id = New Guid("0b7e2c1d-5a4f-4e63-9d2a-1f0c3b4a5d6e"), .SchemeVersionRequiredByApp = 11, .SchemeVersion = 11, .ManifestRawContents = RawManifest}
    End Function

End Class
