Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Components
Imports LanviRio.UI.Viewer
Imports Xunit

''' <summary>
''' The Viewer (LanviRio.UI.Viewer) as a user works it: the program's own start-up steps (command line with a
''' private -datadir, data directory, settings file that holds the accepted licence), then FrmMain,
''' its menu items, keys and toolbar buttons, with every dialog they open answered as a user would.
''' One test per task a user does in the Viewer; each works on a copy of a database made through File &gt; New.
''' </summary>
Public Class ViewerTests
    Inherits ViewerTestBase

    ''' <summary>File &gt; New makes a database from a template and opens it.</summary>
    <Fact>
    Public Sub NewDatabaseFromATemplate()
        ShowMain()
        Dim path = IO.Path.Combine(TempDir, "New.dbx1")
        NewDatabaseThroughFileNew(path)

        Assert.True(File.Exists(path))
        Assert.True(Controller.IsDatabaseOpen)
        Assert.True(Controller.ValidationResult.Valid)
        Assert.EndsWith(" - Contacts", main.Text)
        ' The template's "all" filter is open as a list.
        Dim manager = CType(GetField(main, "DocumentPanelManager"), DocumentPanelManager)
        Assert.NotNull(manager.GetVisibleEntityPanelOrDefault())
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Open from the command line (-o), close, open from the recent list, exit with its
    ''' confirmation; the layout and the recent path are saved in the settings file.
    ''' </summary>
    <Fact>
    Public Sub OpenRecentCloseExit()
        ShowMainWithDatabase()
        Dim path = Controller.Manifest.DatabaseConnection.Path
        Menu("MnuMainFileClose").PerformClick()
        Pump()
        Assert.False(Controller.IsDatabaseOpen)
        main.Dispose()

        ' -o
        Dim parameters = GetField(application, "_CommandLineParameters")
        SetField(application, "_CommandLineParameters", New CommandlineParser({"-datadir", DataDirectoryHelper.DataDirectory, "-o", path}).Parse())
        Try
            ShowMain()
        Finally
            SetField(application, "_CommandLineParameters", parameters)
        End Try
        Assert.True(Controller.IsDatabaseOpen)
        Assert.Equal(path, LocalSettings().MainForm.RecentlyOpenedPaths.First())
        Menu("MnuMainFileClose").PerformClick()
        Pump()

        ' File > Recently opened lists it; its item opens it again.
        Dim recent = Menu("MnuMainFileRecentlyOpened")
        CType(recent, ToolStripMenuItem).ShowDropDown()
        Pump()
        Dim item = CType(recent, ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text.EndsWith(path))
        CType(recent, ToolStripMenuItem).HideDropDown()
        item.PerformClick()
        Pump()
        Assert.True(Controller.IsDatabaseOpen)

        ' Exit: "No" keeps the program open, "Yes" closes it and saves the settings.
        AnswerMessage("No")
        Menu("MnuMainFileExit").PerformClick()
        Pump()
        Assert.False(main.IsDisposed)
        Assert.True(main.Visible)
        main.Width = 1111
        AnswerMessage("Yes")
        Menu("MnuMainFileExit").PerformClick()
        Pump()
        Assert.False(Controller.IsDatabaseOpen)
        Dim saved = File.ReadAllText(IO.Path.Combine(DataDirectoryHelper.DataDirectory, "settingsViewer.xml"))
        Assert.Contains(path, saved)
        Assert.Contains("<item key=""mainform.width"" type=""Int32"">1111</item>", saved)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' A backup is made on open (database setting), by File &gt; Backups &gt; Make, the
    ''' backups folder opens, and more than 100 backups bring the warning.
    ''' </summary>
    <Fact>
    Public Sub MakeBackups()
        ShowMainWithDatabase()
        Dim backup As New Loader.Manifest.DatabaseBackup(Controller.Manifest)
        Dim root = DataDirectoryHelper.GetViewerBackupsDir()
        Assert.Equal(1, backup.BackupCount(root))

        Menu("MnuMainFileBackupsMake").PerformClick()
        Pump()
        Assert.Equal(2, backup.BackupCount(root))
        Dim folder = backup.ComputeDatabaseBackupDirectory(root)
        Assert.True(Directory.GetFiles(folder, "*", SearchOption.AllDirectories).Length >= 2)

        ' View: the folder is handed to the desktop's opener (xdg-open); a stand-in on PATH records it.
        Assert.Equal(folder, Opened(TempDir, Sub() Menu("MnuMainFileBackupsView").PerformClick(), 1).Last())

        ' Too many: the warning asks to view them; "No" leaves it at that.
        For i = 1 To 100
            Directory.CreateDirectory(Path.Combine(folder, "old" & i))
        Next
        Dim messages As New List(Of String)
        AnswerMessage("No", messages)
        Menu("MnuMainFileBackupsMake").PerformClick()
        Pump()
        Assert.Equal(1, messages.Count)
        Assert.Equal(103, backup.BackupCount(root))
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' A filter of the filter pane opens its list with the counts in the status bar;
    ''' select all and reverse selection; more than MaximumEntitiesView results show the notice.
    ''' </summary>
    <Fact>
    Public Sub BrowseEntities()
        ShowMainWithDatabase()
        AddContactsBySql(4)
        Dim panel = EntityPanel()
        Dim name = panel.Text
        panel.Close(True)
        Pump()
        Assert.Null(Panels.GetVisibleEntityPanelOrDefault())
        ClickFilterNode(name)
        panel = EntityPanel()
        Assert.Equal(name, panel.Text)
        Assert.Equal(5, ListOf(panel).TableModel.Rows.Count)
        Assert.Equal("5 total, 0 selected", Status(panel, "StaMainTotalSelected").Text)
        Assert.False(Status(panel, "StaMainResultTooLarge").Visible)

        Menu("MnuMainSelectionSelectAll").PerformClick()
        Assert.Equal("5 total, 5 selected", Status(panel, "StaMainTotalSelected").Text)
        SelectRows(panel, 0, 1)
        Menu("MnuMainSelectionReverseSelection").PerformClick()
        Assert.Equal(3, ListOf(panel).SelectedEntities.Count())
        Assert.Equal("5 total, 3 selected", Status(panel, "StaMainTotalSelected").Text)

        AddContactsBySql(10000)
        panel.RefreshEntities()
        WaitLoaded(panel)
        Assert.True(Status(panel, "StaMainResultTooLarge").Visible)
        Assert.Equal("10005 total, 0 selected", Status(panel, "StaMainTotalSelected").Text)

        ' A load whose query fails (the table renamed by another program) shows the error dialog
        ' and leaves the list enabled with its status bar back.
        Scalar("ALTER TABLE tbl_contacts RENAME TO tbl_contacts_gone")
        Dim errors = 0
        Answer(Function(f) f.GetType().Name = "FrmError", Sub(f)
                                                              errors += 1
                                                              f.Close()
                                                          End Sub)
        panel.RefreshEntities()
        WaitLoaded(panel)
        Assert.Equal(1, errors)
        Assert.True(ListOf(panel).Enabled)
        Assert.True(CType(GetField(panel, "StaMain"), StatusStrip).Visible)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' New contact by Ctrl+N, the menu and the toolbar; edit by double-click and the
    ''' context menu; delete by Ctrl+Delete and the toolbar, through FrmDeleteEntities.
    ''' </summary>
    <Fact>
    Public Sub NewEditDeleteEntities()
        ShowMainWithDatabase()
        Dim panel = EntityPanel()
        Dim before = Contacts().Count

        For Each way As Action In {Sub() PressKey(Keys.Control Or Keys.N),
                                   Sub() Menu("MnuMainDatabaseNewEntity").PerformClick(),
                                   Sub() ToolbarItem(Of Toolbar.TlbNewEntity)().PerformClick()}
            way()
            Pump()
            Dim form = EntityForms().Single()
            CType(EditControls(form)("Last name"), TextBox).Text = "Smith" & Contacts().Count
            ClickFormToolbar(form, "TlbMainSave")
            form.Close()
            Pump()
        Next
        Assert.Equal(before + 3, Contacts().Count)
        WaitLoaded(panel)
        Assert.Equal(before + 3, ListOf(panel).TableModel.Rows.Count)

        ' Edit: double-click on a row, then the context menu for two rows.
        SelectRows(panel, 0)
        Invoke(ListOf(panel), "OnDoubleClick", EventArgs.Empty)
        Pump()
        Dim edited = EntityForms().Single()
        CType(EditControls(edited)("First name"), TextBox).Text = "Edited"
        ClickFormToolbar(edited, "TlbMainSave")
        edited.Close()
        Pump()
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM tbl_contacts WHERE firstname = 'Edited'"))
        WaitLoaded(panel)
        SelectRows(panel, 0, 1)
        CType(GetField(panel, "CmsEntityMultipleOpen"), ToolStripItem).PerformClick()
        Pump()
        Assert.Equal(2, EntityForms().Count)
        For Each f In EntityForms()
            f.Close()
        Next
        Pump()

        ' Delete: Ctrl+Delete asks in FrmDeleteEntities (Yes), then the toolbar button.
        WaitLoaded(panel)
        SelectRows(panel, 0)
        Answer(Of FrmDeleteEntities)(Sub(f) Find(Of Button)(f, "BtnYes").PerformClick())
        PressKey(Keys.Control Or Keys.Delete)
        Assert.Equal(before + 2, Contacts().Count)
        WaitLoaded(panel)
        SelectRows(panel, 0, 1)
        Answer(Of FrmDeleteEntities)(Sub(f) Find(Of Button)(f, "BtnYes").PerformClick())
        ToolbarItem(Of Toolbar.TlbDeleteSelection)().PerformClick()
        Pump()
        Assert.Equal(before, Contacts().Count)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' In a field-condition dialog: the field, the operator of the given type, its value (what
    ''' the operator's property grid edits), then closing it, which hands the condition back.
    ''' </summary>
    Private Sub AnswerFieldCondition(field As String, operatorType As Type, value As Object)
        Answer(Of FrmFieldCondition)(
            Sub(f)
                Dim editor = Find(Of FieldConditionEditor)(f, "CntConditionEditor")
                Find(Of ComboBox)(editor, "CmbField").SelectedItem = field
                Dim operators = Find(Of ComboBox)(editor, "CmbOperator")
                For i = 0 To operators.Items.Count - 1
                    operators.SelectedIndex = i
                    If f.FieldProperty.Operator.GetType() Is operatorType Then Exit For
                Next
                Assert.IsType(operatorType, f.FieldProperty.Operator)
                operatorType.GetProperty("Value").SetValue(f.FieldProperty.Operator, value)
                f.Close()
            End Sub)
    End Sub

    ''' <summary>
    ''' Ctrl+F opens FrmSearch; its ConditionManager gets a field condition, a tag
    ''' condition and an AND container of two field conditions, joined by OR; Ctrl+Shift+F opens
    ''' FrmQuickSearch over the text and date fields.
    ''' </summary>
    <Fact>
    Public Sub SearchAndQuickSearch()
        ShowMainWithDatabase()
        AddPeople()
        Dim opened = Panels.Panels.Count()

        Answer(Of FrmSearch)(
            Sub(f)
                Find(Of TextBox)(f, "TxtDisplayName").Text = "People"
                Dim conditions = Find(Of ConditionManager)(f, "CntConditions")
                Dim toolbar = Find(Of ToolStrip)(conditions, "TlbMain")

                AnswerFieldCondition("Last name", GetType(Domain.Conditions.Operators.StringFieldEqualsOperator), "Smith")
                toolbar.Items("TlbMainNewField").PerformClick()

                Answer(Of FrmTagCondition)(
                    Sub(t)
                        Dim tags = Find(Of TagEditor)(t, "CntTagEditor")
                        Dim available = Find(Of ListView)(tags, "LstAvailableTags")
                        available.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = "VIP").Selected = True
                        Find(Of Button)(tags, "BtnAdd").PerformClick()
                        t.Close()
                    End Sub)
                toolbar.Items("TlbMainNewTag").PerformClick()

                Answer(Of FrmConditionContainer)(
                    Sub(c)
                        Dim inner = Find(Of ConditionManager)(c, "CntConditionManager")
                        Dim innerToolbar = Find(Of ToolStrip)(inner, "TlbMain")
                        CType(innerToolbar.Items("TlbMainOperator"), ToolStripComboBox).SelectedIndex = 0 ' AND
                        AnswerFieldCondition("Last name", GetType(Domain.Conditions.Operators.StringFieldLikeOperator), "B%")
                        innerToolbar.Items("TlbMainNewField").PerformClick()
                        AnswerFieldCondition("First name", GetType(Domain.Conditions.Operators.StringFieldEqualsOperator), "Carl")
                        innerToolbar.Items("TlbMainNewField").PerformClick()
                        c.Close()
                    End Sub)
                toolbar.Items("TlbMainNewContainer").PerformClick()

                CType(toolbar.Items("TlbMainOperator"), ToolStripComboBox).SelectedIndex = 1 ' OR
                Assert.Equal(3, Find(Of ListView)(conditions, "LstConditions").Items.Count)
                Find(Of Button)(f, "BtnOk").PerformClick()
            End Sub)
        PressKey(Keys.Control Or Keys.F)
        Dim panel = EntityPanel()
        Assert.Equal("People", panel.Text)
        Assert.Equal({"Brown", "Jones", "Smith"}, LastNames(panel))

        ' Quick search: a text and a year.
        For Each search In {"%mit%", "1980"}
            Answer(Of FrmQuickSearch)(
                Sub(f)
                    Find(Of TextBox)(f, "TxtSearchFor").Text = search
                    Find(Of Button)(f, "BtnOk").PerformClick()
                End Sub)
            PressKey(Keys.Control Or Keys.Shift Or Keys.F)
            panel = EntityPanel()
            Assert.Equal(search, panel.Text)
            Assert.Equal({"Smith"}, LastNames(panel))
        Next
        Assert.Equal(opened + 3, Panels.Panels.Count())
        AssertNoUnexpectedDialog()
    End Sub

    Private Function FilterTreeView() As TreeView
        Dim filters = CType(GetField(main, "docFilters"), PanFilters)
        Return Find(Of TreeView)(Find(Of FilterTree)(filters, "TreFilters"), "TreFilters")
    End Function

    Private Function FilterNode(name As String) As TreeNode
        FilterTreeView().ExpandAll()
        Pump()
        Return AllNodes(FilterTreeView().Nodes).FirstOrDefault(Function(n) n.Text = name)
    End Function

    ''' <summary>Right-click on a node: the filter tree's menu opens for it, and its item is clicked.</summary>
    Private Sub FilterTreeMenu(node As TreeNode, item As String)
        Dim tree = CType(FilterTreeView().Parent, FilterTree)
        FilterTreeView().SelectedNode = node
        Pump()
        Dim menu = CType(GetField(tree, "CmsFilter"), ContextMenuStrip)
        Invoke(menu, "OnOpening", New System.ComponentModel.CancelEventArgs())
        CType(GetField(tree, item), ToolStripItem).PerformClick()
        Pump()
    End Sub

    Private Sub AnswerEntityFilterProperties(act As Action(Of FrmEntityFilterProperties))
        Answer(Of FrmEntityFilterProperties)(
            Sub(f)
                act(f)
                CType(GetField(f, "TlbMainSaveClose"), ToolStripItem).PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' The filter pane adds a folder and a filter, renames and deletes; filter properties
    ''' (general, conditions, columns), folder properties, edit columns, show conditions, F5,
    ''' startup filters, and a column width that is kept.
    ''' </summary>
    <Fact>
    Public Sub EditFilters()
        ShowMainWithDatabase()
        AddPeople()
        Dim filters = CType(GetField(main, "docFilters"), PanFilters)

        ' Add a folder (the name is asked in an input box) and in it a filter (FrmNewFilter).
        Answer(Function(f) AllControls(f).OfType(Of TextBox)().Any() AndAlso AllControls(f).OfType(Of Button)().Any(Function(b) b.Text.Replace("&", "") = "OK"),
               Sub(f)
                   AllControls(f).OfType(Of TextBox)().First().Text = "Family"
                   ClickButton(f, "OK")
               End Sub)
        CType(GetField(filters, "CmsFiltersRootAddFolder"), ToolStripItem).PerformClick()
        Pump()
        Assert.NotNull(FilterNode("Family"))

        Answer(Of FrmNewFilter)(
            Sub(f)
                Find(Of TextBox)(f, "TxtDisplayName").Text = "Friends"
                AnswerFieldCondition("Last name", GetType(Domain.Conditions.Operators.StringFieldLikeOperator), "B%")
                Find(Of ToolStrip)(Find(Of ConditionManager)(f, "CntConditions"), "TlbMain").Items("TlbMainNewField").PerformClick()
                Find(Of Button)(f, "BtnOk").PerformClick()
            End Sub)
        FilterTreeMenu(FilterNode("Family"), "CmsFiltersAddFilter")
        Dim panel = EntityPanel()
        Assert.Equal("Friends", panel.Text)
        Assert.Equal({"Black", "Brown"}, LastNames(panel))

        ' Rename in the tree: the open list takes the new name.
        Dim tree = FilterTreeView()
        FilterNode("Friends").EnsureVisible()
        Invoke(tree, "OnAfterLabelEdit", New NodeLabelEditEventArgs(FilterNode("Friends"), "Close friends"))
        Pump()
        Assert.Equal("Close friends", EntityPanel().Text)

        ' Filter properties (Filter menu): name, one more condition (AND), one more column.
        Dim columnsBefore = ListOf(panel).ColumnModel.Columns.Count
        AnswerEntityFilterProperties(
            Sub(f)
                Find(Of TextBox)(Find(Of UserControl)(f, "CntGeneral"), "TxtName").Text = "Best friends"
                AnswerFieldCondition("First name", GetType(Domain.Conditions.Operators.StringFieldEqualsOperator), "Carl")
                Dim conditionsBar = Find(Of ToolStrip)(Find(Of ConditionManager)(f, "CntConditionManager"), "TlbMain")
                conditionsBar.Items("TlbMainNewField").PerformClick()
                Find(Of TabControl)(f, "TabMain").SelectedTab = CType(GetField(f, "TabMainView"), TabPage)
                Dim columns = Find(Of ColumnEditor)(f, "CntColumnEditor")
                Dim available = Find(Of ListView)(columns, "LstAvailable")
                Dim shown = Find(Of ListView)(columns, "LstSelected").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToList()
                available.Items.Cast(Of ListViewItem)().First(Function(i) Not shown.Contains(i.Text)).Selected = True
                Find(Of Button)(columns, "BtnAdd").PerformClick()
            End Sub)
        Menu("MnuMainFilterOpenProperties").PerformClick()
        panel = EntityPanel()
        Assert.Equal("Best friends", panel.Text)
        Assert.Equal({"Brown"}, LastNames(panel))
        Assert.Equal(columnsBefore + 1, ListOf(panel).ColumnModel.Columns.Count)

        ' Edit columns (Filter menu): the dialog opens on its view tab; one column less.
        AnswerEntityFilterProperties(
            Sub(f)
                Assert.Equal("TabMainView", Find(Of TabControl)(f, "TabMain").SelectedTab.Name)
                Dim columns = Find(Of ColumnEditor)(f, "CntColumnEditor")
                Find(Of ListView)(columns, "LstSelected").Items(1).Selected = True
                Find(Of Button)(columns, "BtnRemove").PerformClick()
            End Sub)
        Menu("MnuMainFilterColumns").PerformClick()
        panel = EntityPanel()
        Assert.Equal(columnsBefore, ListOf(panel).ColumnModel.Columns.Count)

        ' Show conditions (the list header's menu): read-only list of the two conditions.
        Answer(Of FrmSearchConditions)(
            Sub(f)
                Assert.Equal(2, Find(Of ListView)(f, "LstConditions").Items.Count)
                f.Close()
            End Sub)
        CType(GetField(panel, "CmsEntityHeaderShowConditions"), ToolStripItem).PerformClick()
        Pump()

        ' F5 reloads the list.
        Using connection As New SQLiteConnection("Data Source=" & Controller.Manifest.DatabaseConnection.Path)
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = "INSERT INTO tbl_contacts (lastname, firstname, modified) VALUES ('Brown', 'Carl', CURRENT_TIMESTAMP)"
                command.ExecuteNonQuery()
            End Using
        End Using
        PressKey(Keys.F5)
        panel = EntityPanel()
        Assert.Equal({"Brown", "Brown"}, LastNames(panel))

        ' A column width the user sets is kept with the filter.
        Dim column = ListOf(panel).ColumnModel.Columns(0)
        column.Width = 177
        Pump()
        Dim stored = DAL.Factory.GetEntityFilterRepositoryInstance(Controller.Manifest).GetBy(panel.Filter.Id)
        Assert.Equal(177, stored.Columns.ColumnsList.First().Width)

        ' Startup filters (Filter menu): "Best friends" is added; it opens with the database.
        Answer(Of FrmStartupFilters)(
            Sub(f)
                Dim editor = Find(Of DefaultFiltersEditor)(f, "CntDefaultFiltersEditor")
                Dim available = Find(Of TreeView)(Find(Of FilterTree)(editor, "CntFilterTree"), "TreFilters")
                available.ExpandAll()
                available.SelectedNode = AllNodes(available.Nodes).First(Function(n) n.Text = "Best friends")
                Find(Of Button)(editor, "BtnAdd").PerformClick()
                Find(Of Button)(f, "BtnOk").PerformClick()
            End Sub)
        Menu("MnuMainFilterStartupFilters").PerformClick()
        Pump()
        Assert.Contains("Best friends", DAL.Factory.GetEntityFilterRepositoryInstance(Controller.Manifest).GetByIsStartup().Select(Function(x) x.Name))
        Dim path = Controller.Manifest.DatabaseConnection.Path
        Menu("MnuMainFileClose").PerformClick()
        Pump()
        Invoke(main, "OpenDatabase", path)
        Pump()
        Assert.Contains("Best friends", Panels.Panels.Select(Function(p) p.Text))
        Dim reopened = Panels.Panels.OfType(Of PanEntity)().First(Function(p) p.Text = "Best friends")
        WaitLoaded(reopened)
        Assert.Equal(177, ListOf(reopened).ColumnModel.Columns(0).Width)

        ' Delete the filter from the tree (confirmed).
        AnswerMessage("Yes")
        FilterTreeView().ExpandAll()
        FilterTreeMenu(FilterNode("Best friends"), "CmsFilterDelete")
        Assert.Null(FilterNode("Best friends"))

        ' Folder properties (double-click on the folder): its name.
        Answer(Of FrmFilterDirectoryProperties)(
            Sub(f)
                Find(Of TextBox)(Find(Of UserControl)(f, "CntGeneral"), "TxtName").Text = "Relatives"
                CType(GetField(f, "TlbMainSaveClose"), ToolStripItem).PerformClick()
            End Sub)
        FilterTreeView().SelectedNode = FilterNode("Family")
        Invoke(FilterTreeView(), "OnDoubleClick", EventArgs.Empty)
        Pump()
        Assert.NotNull(FilterNode("Relatives"))

        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Tools opens the app settings and the database settings, Help opens About;
    ''' the Debug menu stays hidden without -debug.
    ''' </summary>
    <Fact>
    Public Sub SettingsAndAbout()
        ShowMainWithDatabase()
        Assert.False(Menu("MnuMainDebug").Visible)
        Dim seen As New List(Of String)
        For Each item In {"TlbMainToolsAppSettings", "TlbMainToolsDatabaseSettings", "MnuMainHelpAbout"}
            Answer(Function(f) TypeOf f Is FrmLocalSettings OrElse TypeOf f Is FrmDatabaseSettings OrElse TypeOf f Is FrmAbout,
                   Sub(f)
                       seen.Add(f.GetType().Name)
                       f.Close()
                   End Sub)
            Menu(item).PerformClick()
            Pump()
        Next
        Assert.Equal({"FrmLocalSettings", "FrmDatabaseSettings", "FrmAbout"}, seen)
        AssertNoUnexpectedDialog()
    End Sub

End Class
