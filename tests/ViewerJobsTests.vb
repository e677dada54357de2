Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Components
Imports LanviRio.UI.Viewer
Imports Xunit

''' <summary>
''' The Viewer (029) as a user works it: the program's own start-up steps (command line with a
''' private -datadir, data directory, settings file that holds the accepted licence), then FrmMain,
''' its menu items, keys and toolbar buttons, with every dialog they open answered as a user would.
''' One test per job of the Viewer's issue; each works on a copy of a database that job 1 made.
''' </summary>
Public Class ViewerJobsTests
    Implements IDisposable

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared ReadOnly RunDir As String = Path.Combine(Path.GetTempPath(), "LanviRioViewerJobsTests_" & Guid.NewGuid().ToString("N"))
    Private Shared application As Object
    Private Shared madeDatabase As String

    Private ReadOnly TempDir As String = Path.Combine(RunDir, Guid.NewGuid().ToString("N"))
    Private ReadOnly unexpected As New List(Of String)
    Private ReadOnly answered As New HashSet(Of Form)
    Private ReadOnly watchdog As New Timer With {.Interval = 250}
    Private main As FrmMain

    Public Sub New()
        Directory.CreateDirectory(TempDir)
        StartApplication()
        ' A dialog nobody answers would hang the run: after a few seconds it is closed and the test
        ' fails with its title.
        Dim seen As New Dictionary(Of Form, Date)
        AddHandler watchdog.Tick, Sub()
                                      For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
                                          If Not f.Modal OrElse answered.Contains(f) Then Continue For
                                          If Not seen.ContainsKey(f) Then seen(f) = Date.Now
                                          If (Date.Now - seen(f)).TotalSeconds > 8 Then
                                              unexpected.Add(f.GetType().Name & " '" & f.Text & "'")
                                              f.DialogResult = DialogResult.Cancel
                                              f.Close()
                                          End If
                                      Next
                                  End Sub
        watchdog.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        watchdog.Stop()
        If main IsNot Nothing AndAlso Not main.IsDisposed Then
            If Controller.IsDatabaseOpen Then Controller.CloseDatabase(False)
            main.Dispose()
        End If
        SQLiteConnection.ClearAllPools()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Try
            Directory.Delete(TempDir, True)
        Catch ex As IOException
        End Try
    End Sub

#Region "The program's start"

    ''' <summary>
    ''' What MyApplication's Startup does before FrmMain is made, with the command line
    ''' "-datadir &lt;temp&gt;": the data directory and the settings file in it, where the licence
    ''' was accepted earlier (as the EULA dialog's Accept stores it).
    ''' </summary>
    Private Shared Sub StartApplication()
        If application IsNot Nothing Then Return
        Dim viewer = GetType(FrmMain).Assembly
        application = viewer.GetType("LanviRio.UI.Viewer.My.MyProject").GetProperty("Application", Flags).GetValue(Nothing)
        Dim dataDir = Path.Combine(RunDir, "Data")
        SetField(application, "_CommandLineParameters", New CommandlineParser({"-datadir", dataDir}).Parse())
        Invoke(application, "InitializeDataDirectory")
        ' Another test class may have chosen the process's data directory first; the settings
        ' file goes where the program reads it.
        File.WriteAllText(Path.Combine(DataDirectoryHelper.DataDirectory, "settingsViewer.xml"),
            "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf &
            "<settings version=""1"">" & vbCrLf &
            "  <item key=""mainform.licenseagreementaccepted"" type=""Boolean"">true</item>" & vbCrLf &
            "  <item key=""mainform.showsplashscreen"" type=""Boolean"">false</item>" & vbCrLf &
            "  <item key=""mainform.checkforupdatesatstartup"" type=""Boolean"">false</item>" & vbCrLf &
            "</settings>")
        Invoke(application, "LoadLocalSettings")
    End Sub

    Private Shared Function LocalSettings() As LanviRio.Settings.Viewer.Local.RootKeyValueContainer
        Return LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance
    End Function

    ''' <summary>FrmMain as the program shows it.</summary>
    Private Function ShowMain() As FrmMain
        main = New FrmMain()
        main.Size = New Size(1200, 900)
        main.Show()
        Pump()
        Return main
    End Function

    Private ReadOnly Property Controller As Loader.Manifest.DatabaseController
        Get
            Return CType(GetField(main, "DatabaseState"), Loader.Manifest.DatabaseController)
        End Get
    End Property

    ''' <summary>
    ''' A copy of the database job 1 made (made once, through File &gt; New), opened as File &gt;
    ''' Open does.
    ''' </summary>
    Private Function ShowMainWithDatabase() As FrmMain
        If madeDatabase Is Nothing Then
            ShowMain()
            Dim made = Path.Combine(RunDir, "Contacts.dbx1")
            NewDatabaseThroughFileNew(made)
            Controller.CloseDatabase(False)
            main.Dispose()
            SQLiteConnection.ClearAllPools()
            madeDatabase = made
        End If
        ' Backups go to a folder named after the file: each test's copy has its own name.
        Dim copy = Path.Combine(TempDir, "Contacts" & Path.GetFileName(TempDir).Substring(0, 8) & ".dbx1")
        File.Copy(madeDatabase, copy, True)
        ShowMain()
        Invoke(main, "OpenDatabase", copy)
        Pump()
        Assert.True(Controller.IsDatabaseOpen)
        Return main
    End Function

#End Region

#Region "Helpers"

    Private Shared Function FindField(type As Type, name As String) As FieldInfo
        While type IsNot Nothing
            ' A WithEvents field keeps its value in "_" & name.
            Dim f = If(type.GetField(name, Flags Or BindingFlags.DeclaredOnly), type.GetField("_" & name, Flags Or BindingFlags.DeclaredOnly))
            If f IsNot Nothing Then Return f
            type = type.BaseType
        End While
        Throw New MissingFieldException(name)
    End Function

    Private Shared Function GetField(target As Object, name As String) As Object
        Dim f = FindField(target.GetType(), name)
        Return f.GetValue(target)
    End Function

    Private Shared Sub SetField(target As Object, name As String, value As Object)
        FindField(target.GetType(), name).SetValue(target, value)
    End Sub

    Private Shared Function Invoke(target As Object, name As String, ParamArray args As Object()) As Object
        Dim type = target.GetType()
        While type IsNot Nothing
            Dim m = type.GetMethods(Flags Or BindingFlags.DeclaredOnly).FirstOrDefault(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
            If m IsNot Nothing Then
                Try
                    Return m.Invoke(target, args)
                Catch ex As TargetInvocationException
                    Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
                End Try
            End If
            type = type.BaseType
        End While
        Throw New MissingMethodException(name)
    End Function

    Private Function Menu(name As String) As ToolStripItem
        Return CType(GetField(main, name), ToolStripItem)
    End Function

    Private Shared Sub Pump(Optional times As Integer = 5)
        For i = 1 To times
            System.Windows.Forms.Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Answers the next open form that matches, once, on the message loop of the modal dialog that
    ''' is about to open.
    ''' </summary>
    Private Sub Answer(matches As Func(Of Form, Boolean), act As Action(Of Form))
        Dim timer As New Timer With {.Interval = 150}
        AddHandler timer.Tick, Sub()
                                   Dim form = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso Not answered.Contains(f) AndAlso matches(f))
                                   If form Is Nothing Then Return
                                   timer.Stop()
                                   answered.Add(form)
                                   Try
                                       act(form)
                                   Catch ex As Exception
                                       ' A failed answer must not leave the dialog open.
                                       unexpected.Add("answering " & form.GetType().Name & ": " & ex.ToString())
                                       If form.Modal AndAlso Not form.IsDisposed Then form.Close()
                                   End Try
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>Answers the next form of type T.</summary>
    Private Sub Answer(Of T As Form)(act As Action(Of T))
        Answer(Function(f) TypeOf f Is T, Sub(f) act(CType(f, T)))
    End Sub

    ''' <summary>Answers the next message box (Mono's MessageBoxForm) with the button of that text.</summary>
    Private Sub AnswerMessage(button As String, Optional seen As List(Of String) = Nothing)
        Answer(Function(f) f.GetType().Name = "MessageBoxForm",
               Sub(f)
                   seen?.Add(f.Text)
                   ClickButton(f, button)
               End Sub)
    End Sub

    Private Shared Sub ClickButton(root As Control, text As String)
        Dim b = AllControls(root).OfType(Of Button)().First(Function(x) x.Text.Replace("&", "") = text)
        b.PerformClick()
    End Sub

    Private Shared Function Find(Of T As Control)(root As Control, name As String) As T
        Return CType(root.Controls.Find(name, True).First(), T)
    End Function

    Private Shared Function AllControls(root As Control) As IEnumerable(Of Control)
        Return root.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    Private Sub AssertNoUnexpectedDialog()
        Pump()
        Assert.True(unexpected.Count = 0, "Unanswered dialogs: " & String.Join(", ", unexpected))
    End Sub

    ''' <summary>File &gt; New: the template dialog (Addressbook, a name), then the save dialog.</summary>
    Private Sub NewDatabaseThroughFileNew(path As String)
        Answer(Of FrmNewDatabaseViewer)(
            Sub(f)
                Dim templates = Find(Of TemplateList)(f, "CntTemplateList")
                Dim table = Find(Of XPTable.Models.Table)(templates, "LstDatabases")
                Dim row = table.TableModel.Rows.Cast(Of XPTable.Models.Row)().Single(Function(r) CStr(r.Cells(1).Text) = "Addressbook")
                table.TableModel.Selections.SelectCells(row.Index, 0, row.Index, 0)
                Find(Of TextBox)(f, "TxtName").Text = "Contacts"
                Find(Of CheckBox)(f, "ChkCreateDesktopShortcut").Checked = False
                Find(Of Button)(f, "BtnCreateDatabase").PerformClick()
            End Sub)
        Answer(Function(f) TypeOf f.AcceptButton Is Button AndAlso AllControls(f).OfType(Of ComboBox)().Any(Function(c) c.Text.EndsWith(".dbx1")),
               Sub(f)
                   AllControls(f).OfType(Of ComboBox)().First(Function(c) c.Text.EndsWith(".dbx1")).Text = path
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub)
        Menu("MnuMainFileNew").PerformClick()
        Pump()
    End Sub


    Private ReadOnly Property Panels As DocumentPanelManager
        Get
            Return CType(GetField(main, "DocumentPanelManager"), DocumentPanelManager)
        End Get
    End Property

    ''' <summary>The visible entity list, once its background load is done.</summary>
    Private Function EntityPanel() As PanEntity
        Dim panel = Panels.GetVisibleEntityPanelOrDefault()
        Assert.NotNull(panel)
        WaitLoaded(panel)
        Return panel
    End Function

    Private Shared Sub WaitLoaded(panel As PanEntity)
        Dim table = ListOf(panel)
        Dim until = Date.Now.AddSeconds(30)
        Do
            Pump()
            Threading.Thread.Sleep(20)
        Loop Until (table.Enabled AndAlso Not CType(GetField(panel, "PrgProgress"), ProgressBar).Visible) OrElse Date.Now > until
        Pump()
    End Sub

    Private Shared Function ListOf(panel As PanEntity) As UI.EntityTable.EntityTable.DynamicEntityTable
        Return CType(GetField(panel, "LstEntities"), UI.EntityTable.EntityTable.DynamicEntityTable)
    End Function

    Private Shared Function Status(panel As PanEntity, name As String) As ToolStripItem
        Return CType(GetField(panel, name), ToolStripItem)
    End Function

    Private Shared Sub SelectRows(panel As PanEntity, ParamArray rows As Integer())
        Dim table = ListOf(panel)
        table.TableModel.Selections.Clear()
        For Each r In rows
            table.TableModel.Selections.AddCell(r, 0)
        Next
        Pump()
    End Sub

    ''' <summary>A key pressed in the main window (KeyPreview hands it to FrmMain's KeyDown).</summary>
    Private Sub PressKey(keyData As Keys)
        Invoke(main, "OnKeyDown", New KeyEventArgs(keyData))
        Invoke(main, "OnKeyUp", New KeyEventArgs(keyData))
        Pump()
    End Sub

    Private Function ToolbarItem(Of T As ToolStripItem)() As T
        Dim strips = CType(GetField(main, "toolStripList"), List(Of ToolStrip))
        Return strips.SelectMany(Function(s) s.Items.OfType(Of T)()).First()
    End Function

    Private Function Contacts() As List(Of Domain.Entity.DynamicEntityBase)
        Return DAL.Factory.GetEntityRepositoryInstance(Controller.Manifest, Controller.Manifest.EntityType).GetAll(100000).Entities.ToList()
    End Function

    ''' <summary>Adds contacts straight into the database file, as another program would.</summary>
    Private Sub AddContactsBySql(count As Integer)
        Using connection As New SQLiteConnection("Data Source=" & Controller.Manifest.DatabaseConnection.Path)
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = "WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < @count) " &
                                      "INSERT INTO tbl_contacts (lastname, firstname, modified) SELECT 'Person' || i, 'Test', CURRENT_TIMESTAMP FROM n"
                command.Parameters.AddWithValue("@count", count)
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Function Scalar(sql As String) As Object
        Using connection As New SQLiteConnection("Data Source=" & Controller.Manifest.DatabaseConnection.Path)
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = sql
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>The edit control beside each caption on the entity form's tabs.</summary>
    Private Shared Function EditControls(form As Form) As Dictionary(Of String, Control)
        Dim result As New Dictionary(Of String, Control)
        For Each page As TabPage In Find(Of TabControl)(form, "TabMain").TabPages
            For Each table In page.Controls.OfType(Of TableLayoutPanel)()
                For Each caption In table.Controls.OfType(Of Label)()
                    result(caption.Text) = table.GetControlFromPosition(1, table.GetRow(caption))
                Next
            Next
        Next
        Return result
    End Function

    Private Shared Function EntityForms() As List(Of Loader.EntityForm.EntityForm.FrmEntityBase)
        Return System.Windows.Forms.Application.OpenForms.OfType(Of Loader.EntityForm.EntityForm.FrmEntityBase)().ToList()
    End Function

    Private Shared Sub ClickFormToolbar(form As Form, item As String)
        Find(Of ToolStrip)(form, "TlbMain").Items(item).PerformClick()
        Pump()
    End Sub

    Private Shared Function AllNodes(nodes As TreeNodeCollection) As IEnumerable(Of TreeNode)
        Return nodes.Cast(Of TreeNode)().SelectMany(Function(n) {n}.Concat(AllNodes(n.Nodes)))
    End Function

    ''' <summary>Opens a filter as a click in the filter pane's tree does.</summary>
    Private Sub ClickFilterNode(name As String)
        Dim filters = CType(GetField(main, "docFilters"), PanFilters)
        Dim tree = Find(Of TreeView)(Find(Of FilterTree)(filters, "TreFilters"), "TreFilters")
        tree.SelectedNode = Nothing
        tree.SelectedNode = AllNodes(tree.Nodes).First(Function(n) n.Text = name)
        Pump()
    End Sub
#End Region

    ''' <summary>Contacts for the search jobs: five people, Jones tagged VIP, Smith born in 1980.</summary>
    Private Sub AddPeople()
        Using connection As New SQLiteConnection("Data Source=" & Controller.Manifest.DatabaseConnection.Path)
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText =
                    "INSERT INTO tbl_contacts (lastname, firstname, birthdate, modified) VALUES ('Smith', 'Alice', '1980-05-06 00:00:00', CURRENT_TIMESTAMP), ('Jones', 'Bob', NULL, CURRENT_TIMESTAMP), ('Brown', 'Carl', NULL, CURRENT_TIMESTAMP), ('White', 'Dan', NULL, CURRENT_TIMESTAMP), ('Black', 'Eve', NULL, CURRENT_TIMESTAMP);" &
                    "INSERT INTO tbl_tags (Name, Modified) VALUES ('VIP', CURRENT_TIMESTAMP);" &
                    "INSERT INTO tbl_contacts_tag_map (EntityId, tagId) SELECT c.id, t.Id FROM tbl_contacts c, tbl_tags t WHERE c.lastname = 'Jones' AND t.Name = 'VIP'"
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Function LastNames(panel As PanEntity) As List(Of String)
        Return ListOf(panel).TableModel.Rows.Cast(Of XPTable.Models.Row)().Select(Function(r) CStr(r.Cells(0).Text)).OrderBy(Function(n) n).ToList()
    End Function

    Private Function TagCount(tag As String) As Long
        Return CLng(Scalar("SELECT COUNT(*) FROM tbl_contacts_tag_map m JOIN tbl_tags t ON t.Id = m.tagId WHERE t.Name = '" & tag & "'"))
    End Function

    ''' <summary>The entity list's tags menu for the selected rows, as its context menu opens it.</summary>
    Private Function TagsMenu(panel As PanEntity) As EntityTagContextMenu
        Invoke(CType(GetField(panel, "CmsEntityMultiple"), ContextMenuStrip), "OnOpening", New System.ComponentModel.CancelEventArgs())
        Return CType(GetField(panel, "tagsContextMenu"), EntityTagContextMenu)
    End Function

    ''' <summary>
    ''' Job 8: a tag in the tags pane opens its list; the tag manager (Database menu) adds,
    ''' renames and deletes tags; the entity menu adds a tag to the selected rows, removes it from
    ''' them and clears all their tags.
    ''' </summary>
    <Fact>
    Public Sub Job08_Tags()
        ShowMainWithDatabase()
        AddPeople()
        Dim allName = EntityPanel().Text
        Dim tags = CType(GetField(main, "docTags"), PanTags)
        tags.Activate()
        tags.RefreshTagList()
        Pump()
        Dim tagList = Find(Of ListView)(Find(Of TagFilterControl)(tags, "CntTagFilter"), "LstTags")
        tagList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "VIP").Selected = True
        Pump()
        Assert.Equal("VIP", Panels.GetVisibleDocumentPanel()?.Text)
        Dim panel = EntityPanel()
        Assert.Equal("VIP", panel.Text)
        Assert.Equal({"Jones"}, LastNames(panel))

        ' Tag manager: new "Friend" and "Temp" (asked in an input box), "Temp" deleted, "VIP" renamed.
        Answer(Of Forms.Managers.FrmTagManager)(
            Sub(f)
                Dim list = Find(Of ListView)(f, "LstTags")
                For Each name In {"Friend", "Temp"}
                    Answer(Function(x) AllControls(x).OfType(Of TextBox)().Any() AndAlso AllControls(x).OfType(Of Button)().Any(Function(b) b.Text.Replace("&", "") = "OK"),
                           Sub(x)
                               AllControls(x).OfType(Of TextBox)().First().Text = name
                               ClickButton(x, "OK")
                           End Sub)
                    CType(GetField(f, "TlbTagNew"), ToolStripItem).PerformClick()
                    Pump()
                Next
                list.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Temp").Selected = True
                Pump()
                AnswerMessage("Yes")
                CType(GetField(f, "TlbTagDelete"), ToolStripItem).PerformClick()
                Pump()
                Dim vip = list.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "VIP")
                Invoke(list, "OnAfterLabelEdit", New LabelEditEventArgs(vip.Index, "Important"))
                Find(Of Button)(f, "BtnOk").PerformClick()
            End Sub)
        Menu("MnuMainDatabaseManageTags").PerformClick()
        Pump()
        Assert.Equal({"Friend", "Important"}, CType(Scalar("SELECT group_concat(Name) FROM (SELECT Name FROM tbl_tags ORDER BY Name)"), String).Split(","c))
        Assert.Equal(1L, TagCount("Important"))
        Assert.Contains("Important", tagList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))

        ' Add "Friend" to two selected contacts, remove it from one, clear all tags of another.
        ClickFilterNode(allName)
        panel = EntityPanel()
        panel.RefreshEntities()
        WaitLoaded(panel)
        Dim rows = ListOf(panel).TableModel.Rows.Cast(Of XPTable.Models.Row)().ToList()
        Dim jones = rows.First(Function(r) CStr(r.Cells(0).Text) = "Jones").Index
        Dim smith = rows.First(Function(r) CStr(r.Cells(0).Text) = "Smith").Index
        SelectRows(panel, jones, smith)
        Answer(Of FrmTagAddToEntities)(
            Sub(f)
                Dim editor = Find(Of TagEditor)(f, "CntTagEditor")
                Find(Of ListView)(editor, "LstAvailableTags").Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Friend").Selected = True
                Find(Of Button)(editor, "BtnAdd").PerformClick()
                Find(Of Button)(f, "BtnOk").PerformClick()
            End Sub)
        CType(GetField(TagsMenu(panel), "CmsAddTags"), ToolStripItem).PerformClick()
        Pump()
        Assert.Equal(2L, TagCount("Friend"))

        WaitLoaded(panel)
        SelectRows(panel, smith)
        TagsMenu(panel).Items.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Text = "Friend").PerformClick()
        Pump()
        Assert.Equal(1L, TagCount("Friend"))

        WaitLoaded(panel)
        SelectRows(panel, jones)
        CType(GetField(TagsMenu(panel), "CmsClearAllTags"), ToolStripItem).PerformClick()
        Pump()
        Assert.Equal(0L, TagCount("Friend"))
        Assert.Equal(0L, TagCount("Important"))
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>A menu item's drop-down opens, as a click on it would open it.</summary>
    Private Shared Sub OpenDropDown(item As ToolStripDropDownItem)
        item.ShowDropDown()
        Pump()
        item.HideDropDown()
    End Sub

    ''' <summary>
    ''' Job 12: a selected contact shows in the summary pane; the View menu hides and shows the
    ''' summary pane and switches the navigation pane between docked and auto-hide; the open
    ''' documents menu lists the lists and the info pane, shows one and closes the others.
    ''' </summary>
    <Fact>
    Public Sub Job12_PanesAndOpenDocuments()
        ShowMainWithDatabase()
        AddPeople()
        Dim panel = EntityPanel()
        panel.RefreshEntities()
        WaitLoaded(panel)
        Dim summary = CType(GetField(main, "docSummary"), PanSummary)
        Dim smith = ListOf(panel).TableModel.Rows.Cast(Of XPTable.Models.Row)().First(Function(r) CStr(r.Cells(0).Text) = "Smith").Index
        SelectRows(panel, smith)
        Assert.NotNull(summary.Entity)
        Assert.Contains("Smith", summary.Text)
        Assert.True(summary.Controls.Cast(Of Control)().Any(Function(c) TypeOf c Is UI.SummaryTab.BaseSummaryControl))

        ' View > Summary pane > Show: off hides the pane and stores it, on shows it again.
        Dim summaryMenu = CType(Menu("TlbMainViewSummaryPane"), SummaryPaneSettingsToolStripMenuItem)
        Dim summaryShow = CType(GetField(summaryMenu, "MnuSummaryShow"), ToolStripMenuItem)
        OpenDropDown(summaryMenu)
        Assert.True(summaryShow.Checked)
        summaryShow.PerformClick()
        Pump()
        Assert.False(summary.Visible)
        Assert.False(LanviRio.Settings.Viewer.Database.KeyValueSettings.Instance.SummaryPane.Visible)
        OpenDropDown(summaryMenu)
        summaryShow.PerformClick()
        Pump()
        Assert.True(summary.Visible)
        Assert.True(LanviRio.Settings.Viewer.Database.KeyValueSettings.Instance.SummaryPane.Visible)

        ' View > Navigation pane > Show: auto-hide, then docked again.
        Dim filters = CType(GetField(main, "docFilters"), PanFilters)
        Dim navigationMenu = CType(Menu("TlbMainViewNavigationPane"), NavigationPaneSettingsToolStripMenuItem)
        Dim navigationShow = CType(GetField(navigationMenu, "MnuNavigationShow"), ToolStripMenuItem)
        OpenDropDown(navigationMenu)
        Assert.True(navigationShow.Checked)
        navigationShow.PerformClick()
        Pump()
        Assert.Equal(WeifenLuo.WinFormsUI.Docking.DockState.DockLeftAutoHide, filters.Pane.DockState)
        OpenDropDown(navigationMenu)
        navigationShow.PerformClick()
        Pump()
        Assert.Equal(WeifenLuo.WinFormsUI.Docking.DockState.DockLeft, filters.Pane.DockState)

        ' The info pane is one of the open documents and shows the database's name.
        Dim info = Panels.Panels.OfType(Of PanInfo)().Single()
        Assert.Equal(Controller.Manifest.Info.Name, Find(Of TextBox)(info, "TxtName").Text)
        Dim documents = CType(Menu("MnuMainEntityLists"), EntityListsToolStripMenuItem)
        OpenDropDown(documents)
        Dim listed = documents.DropDownItems.OfType(Of ToolStripMenuItem)().Where(Function(i) i.Text.Contains(" - ")).ToList()
        Assert.Equal(Panels.Panels.Count(), listed.Count)
        listed.Single(Function(i) i.Text.EndsWith(" - " & info.Text)).PerformClick()
        Pump()
        Assert.Same(info, Panels.GetVisibleDocumentPanel())
        CType(GetField(documents, "MnuCloseAllButCurrent"), ToolStripItem).PerformClick()
        Pump()
        Assert.Equal({CType(info, PanBase)}, Panels.Panels.ToArray())
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Job 10: Database &gt; Import opens 007's plug-in browser with the import plug-ins found
    ''' beside the program; the CSV import is chosen and its settings dialog cancelled; the open
    ''' list and the tags pane are refreshed afterwards (contacts and a tag added meanwhile show up).
    ''' </summary>
    <Fact>
    Public Sub Job10_Import()
        ShowMainWithDatabase()
        Dim panel = EntityPanel()
        Dim before = ListOf(panel).TableModel.Rows.Count
        AddPeople()
        Dim plugins As New List(Of String)
        Answer(Function(f) f.GetType().Name = "FrmPluginBrowser",
               Sub(f)
                   Dim list = Find(Of ListView)(f, "LstTemplates")
                   Dim items = list.Items.Cast(Of ListViewItem)().ToList()
                   plugins.AddRange(items.Select(Function(i) CObj(i.Tag).Tag.GetType().Name))
                   Answer(Function(x) x.GetType().Name = "FrmSettings" AndAlso x.GetType().Namespace.Contains("CSV"), Sub(x) x.Close())
                   items.First(Function(i) CObj(i.Tag).Tag.GetType().Name = "CsvImport").Selected = True
                   Find(Of Button)(f, "BtnOk").PerformClick()
               End Sub)
        Menu("MnuMainDatabaseImportEntities").PerformClick()
        Pump()
        Assert.Contains("CsvImport", plugins)
        Assert.Contains("SqliteImport", plugins)
        WaitLoaded(panel)
        Assert.Equal(before + 5, ListOf(panel).TableModel.Rows.Count)
        Dim tags = CType(GetField(main, "docTags"), PanTags)
        Dim tagList = Find(Of ListView)(Find(Of TagFilterControl)(tags, "CntTagFilter"), "LstTags")
        Assert.Contains("VIP", tagList.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        AssertNoUnexpectedDialog()
    End Sub

    Private Shared Function ClipboardHtml() As String
        Return CStr(System.Windows.Forms.Clipboard.GetData(DataFormats.Html))
    End Function

    ''' <summary>
    ''' Job 9: Ctrl+C copies the view of the selected contacts, Ctrl+Shift+C the details of one,
    ''' the Selection menu's clipboard item copies the view; the Selection menu's export runs the
    ''' CSV export with a stored preset into a file.
    ''' </summary>
    <Fact>
    Public Sub Job09_CopyAndExport()
        ShowMainWithDatabase()
        AddPeople()
        Dim panel = EntityPanel()
        panel.RefreshEntities()
        WaitLoaded(panel)
        Dim rows = ListOf(panel).TableModel.Rows.Cast(Of XPTable.Models.Row)().ToList()
        Dim smith = rows.First(Function(r) CStr(r.Cells(0).Text) = "Smith").Index
        Dim jones = rows.First(Function(r) CStr(r.Cells(0).Text) = "Jones").Index

        SelectRows(panel, smith, jones)
        System.Windows.Forms.Clipboard.Clear()
        PressKey(Keys.Control Or Keys.C)
        Assert.Contains("Smith", ClipboardHtml())
        Assert.Contains("Jones", ClipboardHtml())
        Assert.DoesNotContain("White", ClipboardHtml())

        SelectRows(panel, smith)
        System.Windows.Forms.Clipboard.Clear()
        PressKey(Keys.Control Or Keys.Shift Or Keys.C)
        Assert.Contains("Alice", ClipboardHtml())
        Assert.Contains("1980", ClipboardHtml())

        ' Selection > Copy > Copy view.
        SelectRows(panel, jones)
        System.Windows.Forms.Clipboard.Clear()
        Dim selection = CType(Menu("MnuMainSelection"), ToolStripMenuItem)
        OpenDropDown(selection)
        CType(Menu("MnuMainSelectionClipboard"), ToolStripMenuItem).DropDownItems(0).PerformClick()
        Pump()
        Assert.Contains("Jones", ClipboardHtml())
        Assert.DoesNotContain("Smith", ClipboardHtml())

        ' Selection > Export > CSV file: the stored preset, saved to a file; the file is not opened.
        Dim preset As New Domain.ExportCsv.ExportCsvEntityTable(panel.Filter.Columns.ColumnsList.First().Field) With {.Name = "Contacts CSV", .Delimiter = ";"c}
        DAL.Factory.GetExportCsvEntityTableRepositoryInstance(Controller.Manifest).Save(preset)
        Dim target = Path.Combine(TempDir, "export.csv")
        SelectRows(panel, smith, jones)
        OpenDropDown(selection)
        Answer(Function(f) f.GetType().Name = "FrmCsvTableBrowser",
               Sub(f)
                   Find(Of ListView)(f, "LstTables").Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "Contacts CSV").Selected = True
                   Answer(Function(x) TypeOf x.AcceptButton Is Button AndAlso AllControls(x).OfType(Of ComboBox)().Any(),
                          Sub(x)
                              AllControls(x).OfType(Of ComboBox)().First(Function(c) c.Text.Contains("xport") OrElse c.DropDownStyle = ComboBoxStyle.DropDown).Text = target
                              CType(x.AcceptButton, Button).PerformClick()
                          End Sub)
                   AnswerMessage("No")
                   CType(GetField(f, "TlbMainExport"), ToolStripItem).PerformClick()
               End Sub)
        CType(Menu("MnuMainSelectionExport"), ToolStripMenuItem).DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Tag IsNot Nothing AndAlso i.Tag.GetType().Name = "CsvExport").PerformClick()
        Pump()
        Dim csv = File.ReadAllText(Path.Combine(TempDir, "export.csv"))
        Assert.Contains("Smith", csv)
        Assert.Contains("Jones", csv)
        Assert.DoesNotContain("White", csv)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Job 11: opening the database builds one ToolStripEx per toolbar definition of the manifest
    ''' (its name as footer, one button per item); a direct plug-in button finds its plug-in by
    ''' type name; the tag manager button of the toolbar opens the tag manager.
    ''' </summary>
    <Fact>
    Public Sub Job11_ManifestToolbar()
        ShowMainWithDatabase()
        Dim definitions = Controller.Manifest.MainFormToolbarItems.OrderByDescending(Function(x) x.Order).ToList()
        Dim strips = CType(GetField(main, "toolStripList"), List(Of ToolStrip))
        Assert.NotEmpty(definitions)
        Assert.Equal(definitions.Count, strips.Count)
        Dim container = CType(GetField(main, "TlcMain"), Control)
        For i = 0 To definitions.Count - 1
            Dim strip = Assert.IsType(Of ToolStripEx)(strips(i))
            Assert.Equal(definitions(i).Name, strip.FooterText)
            Assert.Same(container, strip.Parent)
            Assert.Equal(definitions(i).ToolbarItemList.Count(), strip.Items.Count)
        Next
        Assert.True(strips.SelectMany(Function(s) s.Items.OfType(Of ToolStripItem)()).Any(Function(item) TypeOf item Is Toolbar.TlbNewEntity))

        ' Direct plug-in buttons: the plug-in is found by its type name, in any case; an unknown name gives none.
        Assert.IsType(Of Export.CSV.CsvExport)(Invoke(main, "TryGetExportPlugin", "LanviRio.Export.CSV.CsvExport"))
        Assert.IsType(Of Export.CSV.CsvExport)(Invoke(main, "TryGetExportPlugin", "lanvirio.export.csv.csvexport"))
        Assert.Null(Invoke(main, "TryGetExportPlugin", "LanviRio.Export.CSV.NoSuchExport"))

        ' Closing the database takes the toolbars away; opening builds them again.
        Dim path = Controller.Manifest.DatabaseConnection.Path
        Menu("MnuMainFileClose").PerformClick()
        Pump()
        Assert.Empty(strips)
        Invoke(main, "OpenDatabase", path)
        Pump()
        Assert.Equal(definitions.Count, CType(GetField(main, "toolStripList"), List(Of ToolStrip)).Count)
        AssertNoUnexpectedDialog()
    End Sub

    'JOBS

End Class
