Imports System.Configuration
Imports System.Data.SQLite
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports LanviRio.Common
Imports LanviRio.DAL
Imports LanviRio.Domain.FilterTree
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.Manifest
Imports LanviRio.UI.Components
Imports LanviRio.UI.Components.AutoUpdate
Imports Xunit

''' <summary>
''' The shared dialogs (LanviRio.UI.Components) as both programs use them, answered as a user would: the new-database
''' dialogs hand DatabaseController the template, the name and the file; the filter tree
''' adds a filter and the move dialog offers only folders; the licence agreement is asked
''' until it is accepted; the update check reads the version information at its configured
''' address and offers only newer releases.
''' </summary>
Public Class UiComponentsTests
    Implements IDisposable

    ''' <summary>
    ''' The "N" format gives 32 hex digits without hyphens. xUnit makes a new instance for each
    ''' test, so each test gets its own folder and controller.
    ''' </summary>
    Private ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "LanviRioUiComponentsTests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Controller As New DatabaseController

    ''' <summary>
    ''' The data directory and its image cache folder must exist before any database is created
    ''' here.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(TempDir)
        TestDataDirectory.SetUp()
        ' As the Viewer's FrmMain: the work runs behind the modal loading dialog.
        AddHandler Controller.ShowLoadingDialog, Sub(sender, work)
                                                     ' ShowDialog blocks until FrmLoading closes, so the
                                                     ' controller's work has finished when the handler
                                                     ' returns.
                                                     Using loading As New FrmLoading(work)
                                                         loading.ShowDialog()
                                                     End Using
                                                 End Sub
    End Sub

    ''' <summary>
    ''' Order matters: closing the database and clearing the SQLite pools releases the connections.
    ''' The collection and finalizers let file handles left to them go. Only then can the recursive
    ''' delete remove the files, which it cannot do while one is still open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Controller.CloseDatabase(True)
        SQLiteConnection.ClearAllPools()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Directory.Delete(TempDir, True)
    End Sub

    ''' <summary>
    ''' Waits (on the message loop of the modal dialog that is about to open) for an open form that
    ''' matches, then answers it once. The returned timer is stopped by then.
    ''' </summary>
    Private Shared Function AnswerWhenOpen(matches As Func(Of Form, Boolean), answer As Action(Of Form)) As Timer
        ' A Windows Forms timer ticks on the UI thread, so the modal loop of the dialog that opens
        ' next runs the check. Every 200 ms it looks again until a match appears.
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick, Sub()
                                   ' Forms that exist but are not yet shown are skipped, so the
                                   ' answer waits until the dialog is on screen.
                                   Dim form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso matches(f))
                                   If form Is Nothing Then Return
                                   ' Stopped before answering, so a click that pumps messages
                                   ' cannot let another tick answer a second time.
                                   timer.Stop()
                                   answer(form)
                               End Sub
        timer.Start()
        Return timer
    End Function

    Private Shared Function Find(Of T As Control)(root As Control, name As String) As T
        ' Single fails the test when the name matches no control or more than one. CType throws
        ' when the control has another type.
        Return CType(root.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function AllControls(root As Control) As IEnumerable(Of Control)
        ' Depth first, each control before its own children; root itself is not included.
        Return root.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Shared Sub AssertValid(result As ValidationResult)
        ' Only the failed rules go into the message, so a failing assert names them.
        Dim failed = result.Rules.Where(Function(r) TypeOf r Is ValidationRuleFailed).Select(Function(r) r.ToString())
        Assert.True(result.Valid, String.Join(Environment.NewLine, failed))
    End Sub

    ''' <summary>
    ''' File > New as the Viewer's handlers run it: FrmNewDatabaseViewer (the user picks the
    ''' Telephonelist template and types a name), then SqliteDataAccesCreator's save dialog (the user
    ''' types the file), and DatabaseController creates and opens that database.
    ''' </summary>
    Private Function CreateDatabaseThroughTheDialogs(path As String) As EntityManifest
        ' Starts True, so the later assert that it is False proves the dialog's value was copied.
        Dim createShortcut As Boolean = True
        AddHandler Controller.ShowNewDatabaseTemplateDialog,
            Sub(sender, e)
                ' The answer is armed before ShowDialog, because ShowDialog blocks until the form
                ' closes.
                AnswerWhenOpen(Function(f) TypeOf f Is FrmNewDatabaseViewer,
                               Sub(f)
                                   Dim templates = Find(Of TemplateList)(f, "CntTemplateList")
                                   Dim table = Find(Of XPTable.Models.Table)(templates, "LstDatabases")
                                   ' The template name is in the second cell. Single fails unless
                                   ' exactly one row is Telephonelist.
                                   Dim row = table.TableModel.Rows.Cast(Of XPTable.Models.Row)().Single(Function(r) CStr(r.Cells(1).Text) = "Telephonelist")
                                   ' Selecting the row's first cell is what the assert below
                                   ' checks: the list then reports that template as selected.
                                   table.TableModel.Selections.SelectCells(row.Index, 0, row.Index, 0)
                                   Assert.Equal("Telephonelist", templates.SelectedTemplate.Name)
                                   Find(Of TextBox)(f, "TxtName").Text = "Phones"
                                   Find(Of TextBox)(f, "TxtAdministrator").Text = "Tester"
                                   Find(Of CheckBox)(f, "ChkCreateDesktopShortcut").Checked = False
                                   Find(Of Button)(f, "BtnCreateDatabase").PerformClick()
                               End Sub)
                Using frmNewDatabase As New FrmNewDatabaseViewer
                    ' A cancelled dialog cancels creation; the other values are copied either way.
                    e.Cancel = frmNewDatabase.ShowDialog() = DialogResult.Cancel
                    e.DatabaseType = frmNewDatabase.DatabaseType
                    e.ManifestTemplate = frmNewDatabase.ManifestTemplate
                    e.ManifestInfo = frmNewDatabase.ManifestInfo
                    createShortcut = frmNewDatabase.CreateDesktopShortcut
                End Using
            End Sub
        ' Stays Nothing unless the save dialog was found and answered, which the assert after
        ' CreateDatabase checks.
        Dim proposedName As String = Nothing
        AddHandler Controller.ShowNewDatabaseEngineDialog,
            Sub(sender, e)
                ' The type chosen through the template dialog must use the .dbx1 extension.
                Assert.Equal(".dbx1", e.DatabaseType.Extension)
                ' The save dialog: the file name box holds the proposed name; the user types the
                ' path and presses Save.
                AnswerWhenOpen(Function(f) TypeOf f.AcceptButton Is Button AndAlso AllControls(f).OfType(Of ComboBox)().Any(Function(c) c.Text.EndsWith(".dbx1")),
                               Sub(f)
                                   ' The same box the matcher found: the first combo box whose
                                   ' text ends in .dbx1, taken as the file name box.
                                   Dim fileName = AllControls(f).OfType(Of ComboBox)().First(Function(c) c.Text.EndsWith(".dbx1"))
                                   proposedName = fileName.Text
                                   fileName.Text = path
                                   CType(f.AcceptButton, Button).PerformClick()
                               End Sub)
                ' The timer is started first because this call blocks while its save dialog is
                ' open. Nothing means the user cancelled, and then creation is cancelled.
                e.DatabaseAccess = SqliteDataAccesCreator.Create
                e.Cancel = (e.DatabaseAccess Is Nothing)
            End Sub

        ' Both handlers run inside this call; the asserts that follow check what they recorded.
        Controller.CreateDatabase()

        Assert.NotNull(proposedName)
        Assert.False(createShortcut)
        AssertValid(Controller.ValidationResult)
        Assert.True(Controller.IsDatabaseOpen)
        Assert.True(File.Exists(path))
        Return Controller.Manifest
    End Function

    <Fact>
    Public Sub NewDatabaseDialogsGiveTheControllerTemplateNameAndFile()
        ' The local variable named path hides the Path class, so the class is written as IO.Path.
        Dim path As String = IO.Path.Combine(TempDir, "Phones.dbx1")
        Dim manifest = CreateDatabaseThroughTheDialogs(path)

        Assert.Equal(path, manifest.DatabaseConnection.Path)
        Assert.Equal("Phones", manifest.Info.Name)
        ' The administrator typed in the dialog reaches the manifest info, as the name does.
        Assert.Equal("Tester", manifest.Info.Administrator)
        ' The Telephonelist template's own "all" filter is there.
        Assert.Contains(Factory.GetFilterTreeNodeRepositoryInstance(manifest).GetAll(), Function(n) n.Name = String.Format("All {0}", manifest.EntityDefinition.NamePlural))
    End Sub

    <Fact>
    Public Sub FilterTreeAddsAFilterAndTheMoveDialogOffersOnlyFolders()
        Dim manifest = CreateDatabaseThroughTheDialogs(Path.Combine(TempDir, "Filters.dbx1"))
        Dim nodes = Factory.GetFilterTreeNodeRepositoryInstance(manifest)
        ' A folder at the root: ParentId 0 places it directly under the root node.
        Dim folder As New FilterTreeNode(Domain.Filter.Filter.FilterType.Directory, 0) With {.Name = "Family", .ParentId = 0}
        nodes.Save(folder)

        ' The form is shown so the tree's controls have handles before it loads.
        Using form As New Form With {.Width = 400, .Height = 400}
            Dim tree As New FilterTree With {.Manifest = manifest, .Dock = DockStyle.Fill}
            form.Controls.Add(tree)
            form.Show()
            tree.LoadNodeRoot(False)
            tree.ExpandNodeRoot()
            Dim added As FilterTreeNode = Nothing
            ' The handler names the new filter "Friends"; the second handler records the node that
            ' was saved.
            AddHandler tree.CreateNewEntityFilter, Sub(sender, e) e.Name = "Friends"
            AddHandler tree.AfterFilterTreeNodeAdded, Sub(sender, e) added = e.Node
            tree.AddNewFilterAtRoot()
            ' Lets pending window messages run before the tree is checked.
            Application.DoEvents()

            Assert.NotNull(added)
            ' The new node is stored as a filter, and its entity filter is stored under the same
            ' id.
            Assert.Equal(Domain.Filter.Filter.FilterType.Filter, nodes.GetBy(added.Id).Type)
            Assert.NotNull(Factory.GetEntityFilterRepositoryInstance(manifest).GetBy(added.Id))
            ' The first node of the tree view is the root; both the filter and the folder sit
            ' directly under it.
            Dim root = Find(Of TreeView)(tree, "TreFilters").Nodes(0)
            Assert.Contains("Friends", root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            Assert.Contains("Family", root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))

            ' Move "Friends": the new-parent tree lists the folder but no filter; choosing the folder
            ' and OK gives its id.
            Using move As New FrmFilterTreeMove(manifest, added)
                ' Matched by identity, so only this move dialog is answered.
                AnswerWhenOpen(Function(f) f Is move,
                               Sub(f)
                                   Dim parents = Find(Of TreeView)(f, "TreFilters").Nodes(0)
                                   parents.Expand()
                                   Dim offered = parents.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).ToList()
                                   Assert.Contains("Family", offered)
                                   ' The filter being moved, like any filter, is not offered as a
                                   ' parent.
                                   Assert.DoesNotContain("Friends", offered)
                                   Find(Of TreeView)(f, "TreFilters").SelectedNode = parents.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Family")
                                   Find(Of Button)(f, "BtnOk").PerformClick()
                               End Sub)
                ' BtnOk closes the dialog with OK, and NewParentId then holds the chosen folder's
                ' id.
                Assert.Equal(DialogResult.OK, move.ShowDialog())
                Assert.Equal(folder.Id, move.NewParentId)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' A root expanded before the tree has its database fails to load; once the database is set,
    ''' expanding it again loads the folders (both trees).
    ''' </summary>
    <Fact>
    Public Sub FilterTreesLoadOnExpandAfterAFailedExpand()
        Dim manifest = CreateDatabaseThroughTheDialogs(Path.Combine(TempDir, "Expand.dbx1"))
        Dim nodes = Factory.GetFilterTreeNodeRepositoryInstance(manifest)
        nodes.Save(New FilterTreeNode(Domain.Filter.Filter.FilterType.Directory, 0) With {.Name = "Family", .ParentId = 0})
        ' The first filter in the repository, such as the template's "all" filter, is the one
        ' marked as moved.
        Dim moved = nodes.GetAll().First(Function(n) n.Type = Domain.Filter.Filter.FilterType.Filter)

        Using form As New Form With {.Width = 400, .Height = 400}
            Dim folders As New FilterTreeDirectoryOnly With {.MoveFilterNodeId = moved.Id}
            Dim tree As New FilterTree
            form.Controls.Add(folders)
            form.Controls.Add(tree)
            form.Show()
            ' Both trees start without a database.
            For Each control As Control In {folders, tree}
                Dim root = Find(Of TreeView)(control, "TreFilters").Nodes(0)
                ' Expanding before the database is set throws ArgumentException out of the expand.
                Assert.Throws(Of ArgumentException)(Sub() root.Expand())
                ' Late-bound, because the loop variable is typed Control, which has no Manifest
                ' property.
                CallByName(control, "Manifest", CallType.Set, manifest)
                root.Expand()
                Assert.Contains("Family", root.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            Next
        End Using
    End Sub

    Private Class LicenseSetting
        Implements LanviRio.Settings.ILicenseAgreement
        ''' <summary>
        ''' Kept in memory only, so each test starts not accepted.
        ''' </summary>
        Public Property LicenseAgreementAccepted As Boolean Implements LanviRio.Settings.ILicenseAgreement.LicenseAgreementAccepted
    End Class

    <Fact>
    Public Sub LicenseAgreementIsAskedUntilItIsAccepted()
        Dim setting As New LicenseSetting
        ' Counts how often the agreement dialog was answered.
        Dim shown As Integer = 0
        ' Each call arms one answer for the next agreement dialog; the answer checks its text and
        ' clicks the given button.
        Dim click = Function(button As String) AnswerWhenOpen(Function(f) TypeOf f Is FrmLicenseAgreement,
                                                              Sub(f)
                                                                  shown += 1
                                                                  Assert.Contains("license agreement", Find(Of RichTextBox)(f, "TxtLicense").Text, StringComparison.OrdinalIgnoreCase)
                                                                  Find(Of Button)(f, button).PerformClick()
                                                              End Sub)

        ' Declined: not accepted, nothing stored, and the next start asks again.
        click("BtnDecline")
        ' The dialog opened by this check is answered with the armed decline.
        Assert.False(LicenseController.IsLicenseAccepted(setting))
        Assert.Equal(1, shown)
        Assert.False(setting.LicenseAgreementAccepted)

        click("BtnAccept")
        Assert.True(LicenseController.IsLicenseAccepted(setting))
        Assert.Equal(2, shown)
        Assert.True(setting.LicenseAgreementAccepted)

        ' Once accepted, it is not asked again.
        Assert.True(LicenseController.IsLicenseAccepted(setting))
        Assert.Equal(2, shown)
    End Sub

    Private Const VersionInformation As String =
        "<VersionInformation>" &
        "<Version Number=""0.1.0.0"" PublishDate=""2010-01-01""><Change Type=""New"">ancient</Change></Version>" &
        "<Version Number=""99.0.0.0"" PublishDate=""2030-05-01"" URL=""http://127.0.0.1:1/Setup.msi"">" &
        "<Change Type=""New"">a new thing</Change><Change Type=""Bugfixes"">a fixed thing</Change></Version>" &
        "<Version Number=""100.0.0.0"" PublishDate=""2030-06-01"" Beta=""true""><Change Type=""Changed"">trying</Change></Version>" &
        "</VersionInformation>"

    ''' <summary>
    ''' The setting VersionInformationUrl as the program's .config file sets it.
    ''' </summary>
    Private Shared Sub SetVersionInformationUrl(url As String)
        ' The settings class of the components assembly, reached by reflection. The indexer sets
        ' the value in memory for this process; nothing is saved.
        Dim settingsType = GetType(AutoUpdateController).Assembly.GetType("LanviRio.UI.Components.My.MySettings")
        Dim settings = CType(settingsType.GetProperty("Default").GetValue(Nothing), ApplicationSettingsBase)
        settings("VersionInformationUrl") = url
    End Sub

    ''' <summary>
    ''' Shows the update dialog and reads the releases it offers (version headline and changelog
    ''' groups), then cancels it.
    ''' </summary>
    Private Shared Function OfferedReleases(updates As AutoUpdateController) As (Headline As String, Groups As List(Of String), Changes As List(Of String))
        ' Stays Nothing unless the dialog was found; the answer fills it before ShowUpdateUI
        ' returns.
        Dim result As (Headline As String, Groups As List(Of String), Changes As List(Of String)) = Nothing
        AnswerWhenOpen(Function(f) TypeOf f Is FrmAutoUpdate,
                       Sub(f)
                           Dim changelog = Find(Of ListView)(f, "LstChangelog")
                           ' Each changelog item reads as change type, a colon, then the text,
                           ' e.g. "New:a new thing".
                           result = (Find(Of Label)(f, "LblUpdatedVersion").Text,
                                     changelog.Groups.Cast(Of ListViewGroup)().Select(Function(g) g.Header).ToList(),
                                     changelog.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text & ":" & i.SubItems(1).Text).ToList())
                           Find(Of Button)(f, "BtnCancel").PerformClick()
                       End Sub)
        ' BtnCancel makes the dialog return Cancel.
        Assert.Equal(DialogResult.Cancel, updates.ShowUpdateUI(True))
        Return result
    End Function

    <Fact>
    Public Sub UpdateCheckReadsTheConfiguredAddressAndOffersNewerReleases()
        ' Binding port 0 lets the system choose a free port; the probe is stopped so the listener
        ' can take that port.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim requests As Integer = 0
        Using listener As New HttpListener
            listener.Prefixes.Add($"http://127.0.0.1:{port}/")
            listener.Start()
            Dim serve As Action = Nothing
            ' Accepts one request at a time and re-arms after each answer, so every request,
            ' whatever its path, gets the same XML.
            serve = Sub()
                        listener.BeginGetContext(Sub(ar)
                                                     Try
                                                         Dim context = listener.EndGetContext(ar)
                                                         ' Callbacks run on pool threads, so the count is
                                                         ' raised atomically.
                                                         Threading.Interlocked.Increment(requests)
                                                         Dim body = Encoding.UTF8.GetBytes(VersionInformation)
                                                         context.Response.ContentType = "text/xml"
                                                         context.Response.OutputStream.Write(body, 0, body.Length)
                                                         context.Response.Close()
                                                         serve()
                                                     Catch ex As Exception When Not listener.IsListening
                                                         ' Stopped at the end of the test.
                                                     End Try
                                                 End Sub, Nothing)
                    End Sub
            serve()
            Try
                Dim updates As New AutoUpdateController

                ' No address set: nothing is asked for.
                SetVersionInformationUrl("")
                ' An empty address makes the check return False without a request, which the count
                ' of 0 confirms.
                Assert.False(updates.CheckForUpdates(True))
                Assert.Equal(0, requests)

                SetVersionInformationUrl($"http://127.0.0.1:{port}/version.xml")
                ' The first real request: a newer release is found.
                Assert.True(updates.CheckForUpdates(True))
                Assert.True(updates.NewVersionAvailable)
                Assert.Equal(1, requests)
                Dim offered = OfferedReleases(updates)
                Assert.StartsWith("99.0.0.0", offered.Headline)
                Assert.Equal({"99.0.0.0"}, offered.Groups)
                Assert.Equal({"New:a new thing", "Bugfixes:a fixed thing"}, offered.Changes)

                ' With beta releases the beta is the newest one offered.
                updates.CheckForBetaUpdates = True
                ' A second request, now counting beta releases.
                Assert.True(updates.CheckForUpdates(True))
                offered = OfferedReleases(updates)
                Assert.StartsWith("100.0.0.0", offered.Headline)
                ' Groups list the newest release first.
                Assert.Equal({"100.0.0.0", "99.0.0.0"}, offered.Groups)

                ' The check at start runs in the background; its end is reported on the UI thread,
                ' where the main form shows the balloon on its status strip.
                Using form As New Form
                    ' The balloon is shown on this strip when the background check finds a newer
                    ' version.
                    Dim status As New StatusStrip
                    form.Controls.Add(status)
                    form.Show()
                    Dim completed As Boolean = False
                    AddHandler updates.CheckForUpdatesAsyncCompleted, Sub(sender, e)
                                                                          completed = True
                                                                          If updates.NewVersionAvailable Then updates.ShowMainFormBalloonUI(status)
                                                                      End Sub
                    updates.CheckForUpdatesAsync()
                    ' Waits at most 20 seconds. DoEvents lets the completion reported to the UI
                    ' thread run, and the short sleep keeps the loop from spinning.
                    Dim until = Date.Now.AddSeconds(20)
                    While Not completed AndAlso Date.Now < until
                        Application.DoEvents()
                        Threading.Thread.Sleep(20)
                    End While
                    Assert.True(completed)
                    ' One request for each of the two earlier checks and one for this background
                    ' check; showing the dialogs made none.
                    Assert.Equal(3, requests)
                End Using
            Finally
                ' The settings object is shared by the whole process, so the address is cleared
                ' again for the tests that run later.
                SetVersionInformationUrl("")
                ' Stopping makes the pending EndGetContext throw, which the filtered Catch ignores
                ' while the listener is no longer listening.
                listener.Stop()
            End Try
        End Using
    End Sub

End Class
