Imports System.IO
Imports System.Xml
Imports LanviRio.Common.XmlSettings
Imports LanviRio.Domain.KeyValueSetting
Imports LanviRio.Settings.Viewer.Local
Imports Xunit

''' <summary>
''' The Viewer's local settings as its start-up joins them (My.Application.LoadLocalSettings): the
''' settingsViewer.xml in the data directory is read into KeyValueSettings.Instance through 003's
''' XmlSettingsController, and written back by the same controller when the main form closes.
''' </summary>
Public Class SettingsTests
    Implements IDisposable

    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "lanvirio-settings-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(_dir)
        KeyValueSettings.ResetInstance()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        KeyValueSettings.ResetInstance()
        Directory.Delete(_dir, True)
    End Sub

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
        Assert.True(mainForm.ShowSplashScreen)

        ' The program changes some settings and saves them on close.
        mainForm.Width = 1280
        mainForm.RecentlyOpenedPaths.Insert(0, "/data/c.db")
        mainForm.ShowSplashScreen = False
        controller.SaveSettings()

        Dim doc As New XmlDocument()
        doc.Load(file)
        Assert.Equal("1", doc.DocumentElement.GetAttribute("version"))
        Assert.Equal("1280", doc.SelectSingleNode("/settings/item[@key='mainform.width']").InnerText)
        Assert.Equal("false", doc.SelectSingleNode("/settings/item[@key='mainform.showsplashscreen']").InnerText)
        Assert.Equal(3, doc.SelectNodes("/settings/item[@key='mainform.recentlyopenedpaths']/listitem").Count)
        Assert.Null(doc.SelectSingleNode("/settings/item[@key='mainform.nosuchsetting']"))

        ' The next start reads back what was saved.
        KeyValueSettings.ResetInstance()
        Assert.Equal(600, KeyValueSettings.Instance.MainForm.Width)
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
        Assert.Equal(New List(Of String) From {"/data/c.db", "/data/a.db", "/data/b.db"}, mainForm.RecentlyOpenedPaths)
    End Sub

    <Fact>
    Public Sub MissingSettingsFileKeepsDefaults()
        Dim controller As New XmlSettingsController(Path.Combine(_dir, "settingsViewer.xml"), CType(KeyValueSettings.Instance, IKeyValueContainer))
        controller.LoadSettings()

        Assert.Equal(600, KeyValueSettings.Instance.MainForm.Width)
        Assert.False(KeyValueSettings.Instance.MainForm.LicenseAgreementAccepted)
    End Sub

End Class
