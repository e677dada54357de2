Imports System.IO
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Components
Imports LanviRio.UI.Viewer
Imports Xunit

''' <summary>
''' The Viewer's Tools, Help and Debug menus, worked from FrmMain as a
''' user works them. Outside programs are stand-ins the test puts in place: xdg-open on PATH records
''' what it is asked to open; a local HTTP server (python3, its own process) serves the version file
''' and takes the posted feedback.
''' </summary>
Public Class ViewerHelpTests
    Inherits ViewerTestBase

    ''' <summary>
    ''' A local HTTP server in its own process: GET serves the files of root, POST appends the body
    ''' to root/posted.txt. Returns its address; Dispose of the process stops it.
    ''' </summary>
    Private Function StartServer(root As String, ByRef server As Process) As String
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Dim script = Path.Combine(TempDir, "server.py")
        File.WriteAllText(script, String.Join(vbLf,
            "import http.server, os, sys",
            "class H(http.server.SimpleHTTPRequestHandler):",
            "    def do_POST(self):",
            "        body = self.rfile.read(int(self.headers['Content-Length']))",
            "        with open(os.path.join(sys.argv[2], 'posted.txt'), 'ab') as f: f.write(body + b'\n')",
            "        self.send_response(200); self.send_header('Content-Length', '0'); self.end_headers()",
            "os.chdir(sys.argv[2])",
            "http.server.ThreadingHTTPServer(('127.0.0.1', int(sys.argv[1])), H).serve_forever()") & vbLf)
        server = Process.Start(New ProcessStartInfo("python3", $"""{script}"" {port} ""{root}""") With {.UseShellExecute = False, .RedirectStandardError = True})
        Dim until = Date.Now.AddSeconds(10)
        Do
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit Do
            Catch ex As Net.Sockets.SocketException When Date.Now < until
                Threading.Thread.Sleep(100)
            End Try
        Loop
        Return $"http://127.0.0.1:{port}/"
    End Function

    Private Shared Sub StopServer(server As Process)
        If server Is Nothing Then Return
        If Not server.HasExited Then server.Kill()
        server.WaitForExit()
        server.Dispose()
    End Sub

    ''' <summary>An application setting (scope Application) as the program's .config file sets it.</summary>
    Private Shared Sub SetAppSetting(part As Type, name As String, value As String)
        Dim settings = part.Assembly.GetTypes().Single(Function(t) t.Name = "MySettings" AndAlso t.BaseType Is GetType(Configuration.ApplicationSettingsBase))
        CType(settings.GetProperty("Default", Flags).GetValue(Nothing), Configuration.SettingsBase)(name) = value
    End Sub

    ''' <summary>
    ''' Tools &gt; Create desktop shortcut writes a .desktop launcher for the open database;
    ''' the Help menu opens the data, database and program folders; File &gt; Open Editor starts the
    ''' Editor in this process on the database, and after it closes the Viewer opens it again.
    ''' </summary>
    <Fact>
    Public Sub ShortcutFoldersAndEditor()
        ShowMainWithDatabase()
        Dim database = Controller.Manifest.DatabaseConnection.Path
        Dim desktop = Path.Combine(TempDir, "Desktop")
        Dim oldDesktop = Environment.GetEnvironmentVariable("XDG_DESKTOP_DIR")
        Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", desktop)
        Dim messages As New List(Of String)
        Try
            AnswerMessage("OK", messages)
            Menu("TlbMainToolsCreateShortcut").PerformClick()
            Pump()
        Finally
            Environment.SetEnvironmentVariable("XDG_DESKTOP_DIR", oldDesktop)
        End Try
        Assert.Equal({"Message"}, messages)
        Dim launcher = File.ReadAllText(Path.Combine(desktop, "Contacts.desktop"))
        Assert.Contains("Name=Contacts", launcher)
        Assert.Contains($"""{System.Windows.Forms.Application.ExecutablePath}"" ""{database}""", launcher)

        Dim folders = Opened(TempDir, Sub()
                                 Menu("MnuMainHelpOpenDataDir").PerformClick()
                                 Menu("MnuMainHelpOpenAddressbookDir").PerformClick()
                                 Menu("MnuMainHelpOpenAppDir").PerformClick()
                             End Sub, 3)
        Dim expected = {DataDirectoryHelper.DataDirectory, Path.GetDirectoryName(database), System.Windows.Forms.Application.StartupPath}
        Assert.Equal(expected.OrderBy(Function(x) x), folders.OrderBy(Function(x) x))

        ' The Editor is looked for beside the program ("<title> - Editor.exe"); here the program is
        ' the test runner, so the Editor is put beside it for the while.
        Dim editorExe = Path.Combine(System.Windows.Forms.Application.StartupPath, "Database Application Pro 8 - Editor.exe")
        Dim placed = Not File.Exists(editorExe)
        If placed Then File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Path.GetFileName(editorExe)), editorExe)
        ' The Editor reads its settings file in the data directory (its licence accepted before).
        Dim editorSettings = Path.Combine(DataDirectoryHelper.DataDirectory, "settingsEditor.xml")
        If Not File.Exists(editorSettings) Then
            File.WriteAllText(editorSettings, "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & "<settings version=""1"">" & vbCrLf &
                "  <item key=""mainform.licenseagreementaccepted"" type=""Boolean"">true</item>" & vbCrLf &
                "  <item key=""mainform.showsplashscreen"" type=""Boolean"">false</item>" & vbCrLf &
                "  <item key=""mainform.checkforupdatesatstartup"" type=""Boolean"">false</item>" & vbCrLf &
                "  <item key=""mainform.showappexitconfirmation"" type=""Boolean"">false</item>" & vbCrLf & "</settings>")
        End If
        Dim editorApp = GetType(UI.Editor.FrmMain).Assembly.GetType("LanviRio.UI.Editor.My.MyProject").GetProperty("Application", Flags).GetValue(Nothing)
        Dim editorParameters = GetField(editorApp, "_CommandLineParameters")
        Dim editorHad As String = Nothing
        ' Should its licence be asked (another test left it unaccepted), it is accepted as a user would.
        Dim licence = Answer(Function(f) TypeOf f Is FrmLicenseAgreement, Sub(f) Find(Of Button)(f, "BtnAccept").PerformClick())
        Try
            Answer(Function(f) TypeOf f Is UI.Editor.FrmMain,
                   Sub(f)
                       Dim state = CType(GetField(f, "DatabaseState"), Loader.Manifest.DatabaseController)
                       editorHad = If(state.IsDatabaseOpen, state.Manifest.DatabaseConnection.Path, "none")
                       f.Close()
                   End Sub)
            AnswerMessage("Yes", messages)
            Menu("MnuMainFileOpenEditor").PerformClick()
            Pump()
        Finally
            licence.Stop()
            If placed Then File.Delete(editorExe)
            SetField(editorApp, "_CommandLineParameters", editorParameters)
        End Try
        Assert.Equal(database, editorHad)
        Assert.Equal(2, messages.Count)
        Assert.True(Controller.IsDatabaseOpen)
        Assert.Equal(database, Controller.Manifest.DatabaseConnection.Path)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Help &gt; Send feedback posts the form to the address in ErrorReportUrl (without one
    ''' the user is told that nothing was sent); with -debug the Debug menu shows, opens the debug
    ''' pane and marks the program as updated, so that the next start shows the notice once.
    ''' </summary>
    <Fact>
    Public Sub FeedbackDebugMenuAndUpdatedNotice()
        Dim parameters = GetField(application, "_CommandLineParameters")
        SetField(application, "_CommandLineParameters", New CommandlineParser({"-datadir", DataDirectoryHelper.DataDirectory, "-debug"}).Parse())
        Dim root = Path.Combine(TempDir, "www")
        Directory.CreateDirectory(root)
        Dim server As Process = Nothing
        Dim messages As New List(Of String)
        Try
            ShowMainWithDatabase()
            Dim address = StartServer(root, server)
            For Each url In {"", address & "feedback"}
                SetAppSetting(GetType(UI.ErrorHandling.ErrorLogging), "ErrorReportUrl", url)
                Answer(Function(f) f.GetType().Name = "FrmCreateFeedbackReport",
                       Sub(f)
                           Find(Of TextBox)(f, "TxtName").Text = "Ann"
                           Find(Of TextBox)(f, "TxtEmail").Text = "ann@example.org"
                           Find(Of TextBox)(f, "TxtExtra").Text = "Nice program "
                           AnswerMessage("OK", messages)
                           Find(Of Button)(f, "BtnSend").PerformClick()
                       End Sub)
                Menu("MnuMainHelpSendFeedback").PerformClick()
                Pump()
            Next
            Assert.Equal({"Message", "Message"}, messages) ' told that nothing was sent, then thanked
            Dim posted = File.ReadAllLines(Path.Combine(root, "posted.txt"))
            Assert.Equal(1, posted.Length)
            Assert.Contains("type=feedback", posted(0))
            Assert.Contains("name=Ann", posted(0))
            Assert.Contains("email=ann%40example.org", posted(0))
            Assert.Contains("extra=Nice+program&", posted(0))

            Assert.True(Menu("MnuMainDebug").Visible)
            Menu("MnuMainDebugOpenDebugPanel").PerformClick()
            Pump()
            Assert.IsType(Of PanDebug)(Panels.Panels.Last())
            Menu("MnuMainDebugForceUpdated").PerformClick()
            main.Dispose()

            ' The next start shows the notice; the one after does not.
            Dim notices = 0
            Answer(Of FrmAppUpdated)(Sub(f)
                                         notices += 1
                                         Find(Of Button)(f, "BtnOK").PerformClick()
                                     End Sub)
            ShowMain()
            Pump()
            main.Dispose()
            ShowMain()
            Pump()
            Assert.Equal(1, notices)
        Finally
            SetAppSetting(GetType(UI.ErrorHandling.ErrorLogging), "ErrorReportUrl", "")
            LocalSettings().MainForm.AppUpdated = False
            SetField(application, "_CommandLineParameters", parameters)
            StopServer(server)
        End Try
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Help &gt; Check for updates against the version file at VersionInformationUrl: no
    ''' address, only older versions, then a newer one, which the update dialog offers; its
    ''' installer is downloaded and refused as it is not signed. With the check at start set, a new
    ''' main window checks in the background and shows the balloon on its status bar.
    ''' </summary>
    <Fact>
    Public Sub CheckForUpdates()
        ShowMainWithDatabase()
        Dim root = Path.Combine(TempDir, "www")
        Directory.CreateDirectory(root)
        File.WriteAllText(Path.Combine(root, "setup.msi"), "not signed")
        Dim versions = Path.Combine(root, "versions.xml")
        Dim server As Process = Nothing
        Dim messages As New List(Of String)
        Dim settings = LocalSettings().MainForm
        Dim firstStart = settings.FirstStart
        Try
            Dim address = StartServer(root, server)
            SetAppSetting(GetType(AutoUpdate.AutoUpdateController), "VersionInformationUrl", "")
            AnswerMessage("OK", messages)
            Menu("MnuMainHelpAutoUpdate").PerformClick()
            Pump()

            SetAppSetting(GetType(AutoUpdate.AutoUpdateController), "VersionInformationUrl", address & "versions.xml")
            File.WriteAllText(versions, "<VersionInformation><Version Number=""0.0.0.1"" PublishDate=""2001-01-01""><Change Type=""Bugfixes"">Old</Change></Version></VersionInformation>")
            AnswerMessage("OK", messages)
            Menu("MnuMainHelpAutoUpdate").PerformClick()
            Pump()
            Assert.Equal({"Message", "Message"}, messages)

            File.WriteAllText(versions, $"<VersionInformation><Version Number=""999.0.0.0"" PublishDate=""2030-01-01"" URL=""{address}setup.msi""><Change Type=""New"">A new thing</Change></Version></VersionInformation>")
            Dim offered As String = Nothing
            Answer(Of AutoUpdate.FrmAutoUpdate)(
                Sub(f)
                    offered = Find(Of ListView)(f, "LstChangelog").Items(0).SubItems(1).Text
                    Answer(Function(m) m.GetType().Name = "MessageBoxForm",
                           Sub(m)
                               messages.Add(m.Text)
                               ClickButton(m, "OK")
                               Find(Of Button)(f, "BtnCancel").PerformClick()
                           End Sub)
                    Find(Of Button)(f, "BtnDownloadUpdate").PerformClick()
                End Sub)
            Menu("MnuMainHelpAutoUpdate").PerformClick()
            Pump()
            Assert.Equal("A new thing", offered)
            Assert.Equal("Error", messages.Last())
            Dim updates = CType(GetField(main, "AutoUpdateController"), AutoUpdate.AutoUpdateController)
            Assert.False(updates.RunUpdateOnClose)
            Assert.False(main.IsDisposed)

            ' The check at start.
            settings.CheckForUpdatesAtStartup = True
            settings.FirstStart = False
            main.Dispose()
            ShowMain()
            updates = CType(GetField(main, "AutoUpdateController"), AutoUpdate.AutoUpdateController)
            Dim until = Date.Now.AddSeconds(20)
            While GetField(updates, "balloon") Is Nothing AndAlso Date.Now < until
                Pump()
                Threading.Thread.Sleep(20)
            End While
            Assert.True(updates.NewVersionAvailable)
            Assert.NotNull(GetField(updates, "balloon"))
        Finally
            settings.CheckForUpdatesAtStartup = False
            settings.FirstStart = firstStart
            SetAppSetting(GetType(AutoUpdate.AutoUpdateController), "VersionInformationUrl", "")
            StopServer(server)
        End Try
        AssertNoUnexpectedDialog()
    End Sub

End Class
