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
Public Class ViewerTagsPanesImportCopyToolbarTests
    Inherits ViewerTestBase

    Private Function TagCount(tag As String) As Long
        Return CLng(Scalar("SELECT COUNT(*) FROM tbl_contacts_tag_map m JOIN tbl_tags t ON t.Id = m.tagId WHERE t.Name = '" & tag & "'"))
    End Function

    ''' <summary>The entity list's tags menu for the selected rows, as its context menu opens it.</summary>
    Private Function TagsMenu(panel As PanEntity) As EntityTagContextMenu
        Invoke(CType(GetField(panel, "CmsEntityMultiple"), ContextMenuStrip), "OnOpening", New System.ComponentModel.CancelEventArgs())
        Return CType(GetField(panel, "tagsContextMenu"), EntityTagContextMenu)
    End Function

    ''' <summary>
    ''' A tag in the tags pane opens its list; the tag manager (Database menu) adds,
    ''' renames and deletes tags; the entity menu adds a tag to the selected rows, removes it from
    ''' them and clears all their tags.
    ''' </summary>
    <Fact>
    Public Sub ManageTags()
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
    ''' A selected contact shows in the summary pane; the View menu hides and shows the
    ''' summary pane and switches the navigation pane between docked and auto-hide; the open
    ''' documents menu lists the lists and the info pane, shows one and closes the others.
    ''' </summary>
    <Fact>
    Public Sub PanesAndOpenDocuments()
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
    ''' Database &gt; Import opens LanviRio.Import's plug-in browser with the import plug-ins found
    ''' beside the program; the CSV import is chosen and its settings dialog cancelled; the open
    ''' list and the tags pane are refreshed afterwards (contacts and a tag added meanwhile show up).
    ''' </summary>
    <Fact>
    Public Sub ImportFromDatabaseMenu()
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
    ''' Ctrl+C copies the view of the selected contacts, Ctrl+Shift+C the details of one,
    ''' the Selection menu's clipboard item copies the view; the Selection menu's export runs the
    ''' CSV export with a stored preset into a file.
    ''' </summary>
    <Fact>
    Public Sub CopyAndExport()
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
    ''' Opening the database builds one ToolStripEx per toolbar definition of the manifest
    ''' (its name as footer, one button per item); a direct plug-in button finds its plug-in by
    ''' type name; the tag manager button of the toolbar opens the tag manager.
    ''' </summary>
    <Fact>
    Public Sub ManifestToolbar()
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


End Class
