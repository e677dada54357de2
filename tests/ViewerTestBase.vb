Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Components
Imports LanviRio.UI.Viewer
Imports Xunit

''' <summary>
''' The Viewer (LanviRio.UI.Viewer) started as the program starts it (command line with a private -datadir, data
''' directory, settings file that holds the accepted licence), then FrmMain, with the helpers that
''' work its menu items, keys and toolbar buttons and answer every dialog they open as a user would.
''' A watchdog fails a test whose dialog nobody answers.
''' </summary>
Public MustInherit Class ViewerTestBase
    Inherits UiTestBase
    Implements IDisposable

    Protected Shared ReadOnly RunDir As String = Path.Combine(Path.GetTempPath(), "LanviRioViewerTests_" & Guid.NewGuid().ToString("N"))
    Protected Shared application As Object
    Protected Shared madeDatabase As String

    Protected ReadOnly TempDir As String = Path.Combine(RunDir, Guid.NewGuid().ToString("N"))
    Protected main As FrmMain

    Public Sub New()
        Directory.CreateDirectory(TempDir)
        StartApplication()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopTimers()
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
    ''' was accepted earlier (as the EULA dialog's Accept stores it). Each test starts with that file
    ''' read again: another test class may have loaded other settings into the settings singleton.
    ''' </summary>
    Protected Shared Sub StartApplication()
        If application Is Nothing Then
            Dim viewer = GetType(FrmMain).Assembly
            application = viewer.GetType("LanviRio.UI.Viewer.My.MyProject").GetProperty("Application", Flags).GetValue(Nothing)
            Dim dataDir = Path.Combine(RunDir, "Data")
            SetField(application, "_CommandLineParameters", New CommandlineParser({"-datadir", dataDir}).Parse())
            Invoke(application, "InitializeDataDirectory")
        End If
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

    Protected Shared Function LocalSettings() As LanviRio.Settings.Viewer.Local.RootKeyValueContainer
        Return LanviRio.Settings.Viewer.Local.KeyValueSettings.Instance
    End Function

    ''' <summary>FrmMain as the program shows it.</summary>
    Protected Function ShowMain() As FrmMain
        main = New FrmMain()
        main.Size = New Size(1200, 900)
        main.Show()
        Pump()
        Return main
    End Function

    Protected ReadOnly Property Controller As Loader.Manifest.DatabaseController
        Get
            Return CType(GetField(main, "DatabaseState"), Loader.Manifest.DatabaseController)
        End Get
    End Property

    ''' <summary>
    ''' A copy of the database made once through File &gt; New, opened as File &gt;
    ''' Open does.
    ''' </summary>
    Protected Function ShowMainWithDatabase() As FrmMain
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

    Protected Function Menu(name As String) As ToolStripItem
        Return CType(GetField(main, name), ToolStripItem)
    End Function

    ''' <summary>Answers the next message box (Mono's MessageBoxForm) with the button of that text.</summary>
    Protected Sub AnswerMessage(button As String, Optional seen As List(Of String) = Nothing)
        Answer(Function(f) f.GetType().Name = "MessageBoxForm",
               Sub(f)
                   seen?.Add(f.Text)
                   ClickButton(f, button)
               End Sub)
    End Sub

    ''' <summary>File &gt; New: the template dialog (Addressbook, a name), then the save dialog.</summary>
    Protected Sub NewDatabaseThroughFileNew(path As String)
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


    Protected ReadOnly Property Panels As DocumentPanelManager
        Get
            Return CType(GetField(main, "DocumentPanelManager"), DocumentPanelManager)
        End Get
    End Property

    ''' <summary>The visible entity list, once its background load is done.</summary>
    Protected Function EntityPanel() As PanEntity
        Dim panel = Panels.GetVisibleEntityPanelOrDefault()
        Assert.NotNull(panel)
        WaitLoaded(panel)
        Return panel
    End Function

    Protected Shared Sub WaitLoaded(panel As PanEntity)
        Dim table = ListOf(panel)
        Dim until = Date.Now.AddSeconds(30)
        Do
            Pump()
            Threading.Thread.Sleep(20)
        Loop Until (table.Enabled AndAlso Not CType(GetField(panel, "PrgProgress"), ProgressBar).Visible) OrElse Date.Now > until
        Pump()
    End Sub

    Protected Shared Function ListOf(panel As PanEntity) As UI.EntityTable.EntityTable.DynamicEntityTable
        Return CType(GetField(panel, "LstEntities"), UI.EntityTable.EntityTable.DynamicEntityTable)
    End Function

    Protected Shared Function Status(panel As PanEntity, name As String) As ToolStripItem
        Return CType(GetField(panel, name), ToolStripItem)
    End Function

    Protected Shared Sub SelectRows(panel As PanEntity, ParamArray rows As Integer())
        Dim table = ListOf(panel)
        table.TableModel.Selections.Clear()
        For Each r In rows
            table.TableModel.Selections.AddCell(r, 0)
        Next
        Pump()
    End Sub

    ''' <summary>A key pressed in the main window (KeyPreview hands it to FrmMain's KeyDown).</summary>
    Protected Sub PressKey(keyData As Keys)
        Invoke(main, "OnKeyDown", New KeyEventArgs(keyData))
        Invoke(main, "OnKeyUp", New KeyEventArgs(keyData))
        Pump()
    End Sub

    Protected Function ToolbarItem(Of T As ToolStripItem)() As T
        Dim strips = CType(GetField(main, "toolStripList"), List(Of ToolStrip))
        Return strips.SelectMany(Function(s) s.Items.OfType(Of T)()).First()
    End Function

    Protected Function Contacts() As List(Of Domain.Entity.DynamicEntityBase)
        Return DAL.Factory.GetEntityRepositoryInstance(Controller.Manifest, Controller.Manifest.EntityType).GetAll(100000).Entities.ToList()
    End Function

    ''' <summary>Adds contacts straight into the database file, as another program would.</summary>
    Protected Sub AddContactsBySql(count As Integer)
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

    Protected Function Scalar(sql As String) As Object
        Using connection As New SQLiteConnection("Data Source=" & Controller.Manifest.DatabaseConnection.Path)
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = sql
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>The edit control beside each caption on the entity form's tabs.</summary>
    Protected Shared Function EditControls(form As Form) As Dictionary(Of String, Control)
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

    Protected Shared Function EntityForms() As List(Of Loader.EntityForm.EntityForm.FrmEntityBase)
        Return System.Windows.Forms.Application.OpenForms.OfType(Of Loader.EntityForm.EntityForm.FrmEntityBase)().ToList()
    End Function

    Protected Shared Sub ClickFormToolbar(form As Form, item As String)
        Find(Of ToolStrip)(form, "TlbMain").Items(item).PerformClick()
        Pump()
    End Sub

    ''' <summary>Opens a filter as a click in the filter pane's tree does.</summary>
    Protected Sub ClickFilterNode(name As String)
        Dim filters = CType(GetField(main, "docFilters"), PanFilters)
        Dim tree = Find(Of TreeView)(Find(Of FilterTree)(filters, "TreFilters"), "TreFilters")
        tree.SelectedNode = Nothing
        tree.SelectedNode = AllNodes(tree.Nodes).First(Function(n) n.Text = name)
        Pump()
    End Sub

    ''' <summary>Contacts for the search jobs: five people, Jones tagged VIP, Smith born in 1980.</summary>
    Protected Sub AddPeople()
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

    Protected Shared Function LastNames(panel As PanEntity) As List(Of String)
        Return ListOf(panel).TableModel.Rows.Cast(Of XPTable.Models.Row)().Select(Function(r) CStr(r.Cells(0).Text)).OrderBy(Function(n) n).ToList()
    End Function
#End Region

End Class
