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
Public Class ViewerTests
    Implements IDisposable

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public

    Private Shared ReadOnly RunDir As String = Path.Combine(Path.GetTempPath(), "LanviRioViewerTests_" & Guid.NewGuid().ToString("N"))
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
        Dim copy = Path.Combine(TempDir, "Contacts.dbx1")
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
                                   act(form)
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

#End Region

    ''' <summary>Job 1: File &gt; New makes a database from a template and opens it.</summary>
    <Fact>
    Public Sub Job01_NewDatabaseFromATemplate()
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
    ''' Job 2: open from the command line (-o), close, open from the recent list, exit with its
    ''' confirmation; the layout and the recent path are saved in the settings file.
    ''' </summary>
    <Fact>
    Public Sub Job02_OpenRecentCloseExit()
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

End Class
