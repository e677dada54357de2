Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.UI.Components
Imports LanviRio.UI.Editor
Imports LanviRio.UI.Editor.Manifest
Imports Xunit

''' <summary>
''' The Editor (LanviRio.UI.Editor) as a user works it: the program's own start-up steps (command line with a
''' private -datadir, data directory, settings file that holds the accepted licence), then FrmMain,
''' its menu items, keys and toolbar buttons and the lists and property rows of its panes, with
''' every dialog they open answered as a user would. One test per task a user does in the Editor; each
''' works on a copy of a database made once through File &gt; New.
''' </summary>
Public Class EditorTests
    Inherits UiTestBase
    Implements IDisposable

    Private Shared ReadOnly RunDir As String = Path.Combine(Path.GetTempPath(), "LanviRioEditorTests_" & Guid.NewGuid().ToString("N"))
    Private Shared application As Object
    Private Shared madeDatabase As String

    Private ReadOnly TempDir As String = Path.Combine(RunDir, Guid.NewGuid().ToString("N"))
    Private main As FrmMain

    Public Sub New()
        Directory.CreateDirectory(TempDir)
        StartApplication()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        StopTimers()
        If main IsNot Nothing AndAlso Not main.IsDisposed Then
            If Controller.IsDatabaseOpen Then Controller.CloseDatabase(True)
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
        Dim editor = GetType(FrmMain).Assembly
        application = editor.GetType("LanviRio.UI.Editor.My.MyProject").GetProperty("Application", Flags).GetValue(Nothing)
        Dim dataDir = Path.Combine(RunDir, "Data")
        SetField(application, "_CommandLineParameters", New CommandlineParser({"-datadir", dataDir}).Parse())
        Invoke(application, "InitializeDataDirectory")
        ' Another test class may have chosen the process's data directory first; the settings
        ' file goes where the program reads it.
        File.WriteAllText(Path.Combine(DataDirectoryHelper.DataDirectory, "settingsEditor.xml"),
            "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf &
            "<settings version=""1"">" & vbCrLf &
            "  <item key=""mainform.licenseagreementaccepted"" type=""Boolean"">true</item>" & vbCrLf &
            "  <item key=""mainform.showsplashscreen"" type=""Boolean"">false</item>" & vbCrLf &
            "  <item key=""mainform.checkforupdatesatstartup"" type=""Boolean"">false</item>" & vbCrLf &
            "  <item key=""mainform.showappexitconfirmation"" type=""Boolean"">false</item>" & vbCrLf &
            "</settings>")
        Invoke(application, "LoadLocalSettings")
        Directory.CreateDirectory(DataDirectoryHelper.GetEditorBackupsDir())
    End Sub

    Private Shared Function LocalSettings() As LanviRio.Settings.Editor.Local.RootKeyValueContainer
        Return LanviRio.Settings.Editor.Local.KeyValueSettings.Instance
    End Function

    ''' <summary>FrmMain as the program shows it.</summary>
    Private Function ShowMain() As FrmMain
        main = New FrmMain()
        main.WindowState = FormWindowState.Normal
        main.Size = New Size(1250, 950)
        main.Show()
        Pump()
        Return main
    End Function

    Private ReadOnly Property Controller As Loader.Manifest.DatabaseController
        Get
            Return CType(GetField(main, "DatabaseState"), Loader.Manifest.DatabaseController)
        End Get
    End Property

    Private ReadOnly Property Design As ManifestEditor
        Get
            Return CType(GetField(main, "manifestMutable"), ManifestEditor)
        End Get
    End Property

    Private ReadOnly Property IsDirty As Boolean
        Get
            Return CBool(GetField(main, "isDirty"))
        End Get
    End Property

    ''' <summary>
    ''' A copy of the database made once through File &gt; New, opened as File &gt;
    ''' Open does.
    ''' </summary>
    Private Function ShowMainWithDatabase() As FrmMain
        If madeDatabase Is Nothing Then
            ShowMain()
            Dim made = Path.Combine(RunDir, "Contacts.dbx1")
            NewDatabaseThroughFileNew(made, "Addressbook")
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
        Assert.NotNull(Design)
        Return main
    End Function

#End Region

#Region "Helpers"

    ''' <summary>A menu item or toolbar button of a form or control, by its designer name.</summary>
    Private Shared Function Item(owner As Object, name As String) As ToolStripItem
        Return CType(GetField(owner, name), ToolStripItem)
    End Function

    Private Shared Function Part(Of T)(owner As Object, name As String) As T
        Return CType(GetField(owner, name), T)
    End Function

    ''' <summary>Answers the next message box (Mono's MessageBoxForm) with the button of that text.</summary>
    Private Sub AnswerMessage(button As String, Optional seen As List(Of String) = Nothing)
        Answer(Function(f) f.GetType().Name = "MessageBoxForm",
               Sub(f)
                   seen?.Add(AllControls(f).Where(Function(c) TypeOf c IsNot Button).Select(Function(c) c.Text).FirstOrDefault() & f.Text)
                   ClickButton(f, button)
               End Sub)
    End Sub

    ''' <summary>
    ''' Answers the next FrmEditObject (the Editor's property dialog): fill sets its rows, then OK.
    ''' </summary>
    Private Sub AnswerEditObject(fill As Action(Of CntDynamicEditor))
        Answer(Of FrmEditObject)(Sub(f)
                                     fill(Find(Of CntDynamicEditor)(f, "CntDynamicEditor"))
                                     Find(Of Button)(f, "BtnOk").PerformClick()
                                 End Sub)
    End Sub

    ''' <summary>
    ''' The editing control of a property row of a CntDynamicEditor, found by its label (the
    ''' translated name, or the property's name with an asterisk where no translation exists).
    ''' </summary>
    Private Shared Function Row(Of T As Control)(editor As CntDynamicEditor, label As String, Optional propertyName As String = Nothing) As T
        Dim tlp = Find(Of TableLayoutPanel)(editor, "TlpMain")
        Dim caption = tlp.Controls.OfType(Of Label)().FirstOrDefault(Function(l) l.Text = label OrElse (propertyName IsNot Nothing AndAlso l.Text = propertyName & "*"))
        Assert.True(caption IsNot Nothing, "No row '" & label & "' among: " & String.Join(", ", tlp.Controls.OfType(Of Label)().Select(Function(l) l.Text)))
        Dim control = tlp.GetControlFromPosition(1, tlp.GetRow(caption))
        Return CType(control, T)
    End Function

    Private Shared Sub SelectItem(combo As ComboBox, text As String)
        Dim index = combo.FindStringExact(text)
        Assert.True(index >= 0, "'" & text & "' not offered: " & String.Join(", ", combo.Items.Cast(Of Object)()))
        combo.SelectedIndex = index
    End Sub

    Private Shared Sub AssertValid(result As ValidationResult)
        Dim failed = result.Rules.Where(Function(r) TypeOf r Is ValidationRuleFailed).Select(Function(r) r.MessageLocalized)
        Assert.True(result.Valid, String.Join(Environment.NewLine, failed))
    End Sub

    ''' <summary>Selects a node of the organizer tree (left) as a click does.</summary>
    Private Sub ShowPane(node As String)
        Dim tree = Part(Of TreeView)(main, "TreGeneral")
        tree.SelectedNode = CType(GetField(main, node), TreeNode)
        Pump()
    End Sub

    Private ReadOnly Property Properties As CntDynamicEditor
        Get
            Return Part(Of CntDynamicEditor)(main, "CntProperties")
        End Get
    End Property

    ''' <summary>Selects the node of a pane's tree that shows the given text.</summary>
    Private Shared Sub SelectNode(tree As TreeView, text As String)
        Dim node = AllNodes(tree.Nodes).First(Function(n) n.Text = text)
        tree.SelectedNode = node
        Pump()
    End Sub

    ''' <summary>File &gt; New: the template dialog, then the save dialog.</summary>
    Private Sub NewDatabaseThroughFileNew(path As String, template As String)
        Answer(Of FrmNewDatabaseEditor)(
            Sub(f)
                Dim templates = Find(Of TemplateList)(f, "CntTemplateList")
                Dim table = Find(Of XPTable.Models.Table)(templates, "LstDatabases")
                Dim row = table.TableModel.Rows.Cast(Of XPTable.Models.Row)().Single(Function(r) CStr(r.Cells(1).Text) = template)
                table.TableModel.Selections.SelectCells(row.Index, 0, row.Index, 0)
                Assert.Equal(template, templates.SelectedTemplate.Name)
                Find(Of Button)(f, "BtnCreateDatabase").PerformClick()
            End Sub)
        Answer(Function(f) TypeOf f.AcceptButton Is Button AndAlso AllControls(f).OfType(Of ComboBox)().Any(Function(c) c.Text.EndsWith(".dbx1")),
               Sub(f)
                   AllControls(f).OfType(Of ComboBox)().First(Function(c) c.Text.EndsWith(".dbx1")).Text = path
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub)
        Item(main, "MnuMainFileNew").PerformClick()
        Pump()
    End Sub

    ''' <summary>
    ''' Save as the toolbar button runs it; the save runs behind FrmLoading. Should it fail, its
    ''' log is read before the Editor closes the database, and the test fails with it.
    ''' </summary>
    Private Sub Save()
        Dim results = Part(Of ValidationResultList)(main, "CntValidationResultList")
        Dim failure As String = Nothing
        Dim onFailure = Answer(Function(f) f.GetType().Name = "MessageBoxForm",
               Sub(f)
                   failure = String.Join(Environment.NewLine, results.ValidationResult.Rules.OfType(Of ValidationRuleFailed)().Select(Function(r) r.MessageLocalized & " " & r.ObjectLocalized & " " & r.InnerException?.Message))
                   ClickButton(f, "No")
               End Sub)
        Item(main, "TlbMainSave").PerformClick()
        Pump()
        onFailure.Stop()
        Assert.True(failure Is Nothing, failure)
        answered.UnionWith(System.Windows.Forms.Application.OpenForms.Cast(Of Form)())
        AssertValid(results.ValidationResult)
    End Sub

    Private Shared Function TableColumns(path As String, table As String) As List(Of String)
        Dim result As New List(Of String)
        Using connection As New SQLiteConnection("Data Source=" & path)
            connection.Open()
            Using command As New SQLiteCommand("PRAGMA table_info(" & table & ")", connection)
                Using reader = command.ExecuteReader()
                    While reader.Read()
                        result.Add(CStr(reader("name")))
                    End While
                End Using
            End Using
        End Using
        Return result
    End Function

#End Region

    ''' <summary>
    ''' File &gt; New makes a database from a template (the blank one here, a named one in the
    ''' databases the other tests copy), Ctrl+N asks the same; DatabaseController creates and opens it.
    ''' </summary>
    <Fact>
    Public Sub NewDatabaseFromATemplate()
        ShowMain()
        Dim path = IO.Path.Combine(TempDir, "Blank.dbx1")
        NewDatabaseThroughFileNew(path, "Blank")

        Assert.True(File.Exists(path), "no file " & path)
        Assert.True(Controller.IsDatabaseOpen, "not open")
        AssertValid(Controller.ValidationResult)
        Assert.EndsWith(path, main.Text)
        Assert.NotNull(Design)
        Assert.Contains(Design.EntityDefinition.FieldsMutable, Function(f) f.IsSystem)

        ' Ctrl+N: the open database is closed and a new one made from another template.
        Dim second = IO.Path.Combine(TempDir, "Phones.dbx1")
        Answer(Of FrmNewDatabaseEditor)(
            Sub(f)
                Dim table = Find(Of XPTable.Models.Table)(f, "LstDatabases")
                Dim row = table.TableModel.Rows.Cast(Of XPTable.Models.Row)().Single(Function(r) CStr(r.Cells(1).Text) = "Telephonelist")
                table.TableModel.Selections.SelectCells(row.Index, 0, row.Index, 0)
                Find(Of Button)(f, "BtnCreateDatabase").PerformClick()
            End Sub)
        Answer(Function(f) TypeOf f.AcceptButton Is Button AndAlso AllControls(f).OfType(Of ComboBox)().Any(Function(c) c.Text.EndsWith(".dbx1")),
               Sub(f)
                   AllControls(f).OfType(Of ComboBox)().First(Function(c) c.Text.EndsWith(".dbx1")).Text = second
                   CType(f.AcceptButton, Button).PerformClick()
               End Sub)
        Invoke(main, "FrmMain_KeyDown", main, New KeyEventArgs(Keys.Control Or Keys.N))
        Pump()
        Assert.True(Controller.IsDatabaseOpen)
        Assert.Equal(second, Controller.Manifest.DatabaseConnection.Path)
        Assert.Contains(Design.EntityDefinition.FieldsMutable, Function(f) f.Name = "Phone")
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Open (File &gt; Open's path), reload (F5), close with the unsaved-changes prompt: No
    ''' keeps the database open, Yes closes it.
    ''' </summary>
    <Fact>
    Public Sub OpenReloadClose()
        ShowMainWithDatabase()
        Dim before = Design
        Design.Info.Name = "Changed"
        Assert.True(IsDirty)

        Invoke(main, "FrmMain_KeyDown", main, New KeyEventArgs(Keys.F5))
        Pump()
        Assert.True(Controller.IsDatabaseOpen)
        Assert.NotSame(before, Design)
        Assert.False(IsDirty)
        Assert.NotEqual("Changed", Design.Info.Name)

        Design.EntityDefinition.NamePlural = "People"
        Assert.True(IsDirty)
        Dim prompts As New List(Of String)
        AnswerMessage("No", prompts)
        Item(main, "MnuMainFileClose").PerformClick()
        Pump()
        Assert.Single(prompts)
        Assert.True(Controller.IsDatabaseOpen)

        AnswerMessage("Yes", prompts)
        Item(main, "MnuMainFileClose").PerformClick()
        Pump()
        Assert.Equal(2, prompts.Count)
        Assert.False(Controller.IsDatabaseOpen)
        Assert.Null(Design)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Validate (toolbar) checks the design alone; Save validates, backs the database up
    ''' into the editor backups folder, changes the database, copies the manifest info into it
    ''' (AllowDatabaseOverwrite) and reloads; a design that does not validate is not saved.
    ''' </summary>
    <Fact>
    Public Sub ValidateAndSave()
        ShowMainWithDatabase()
        Dim results = Part(Of ValidationResultList)(main, "CntValidationResultList")
        Item(main, "TlbManifestValidate").PerformClick()
        Pump()
        AssertValid(results.ValidationResult)

        Dim path = Controller.Manifest.DatabaseConnection.Path
        Design.Info.Name = "Saved contacts"
        Design.Info.AllowDatabaseOverwrite = True
        Design.EntityDefinition.NamePlural = "People"
        Dim backups = Directory.GetDirectories(DataDirectoryHelper.GetEditorBackupsDir(), "*", SearchOption.AllDirectories).Length
        Invoke(main, "FrmMain_KeyDown", main, New KeyEventArgs(Keys.Control Or Keys.S))
        Pump()
        AssertValid(results.ValidationResult)
        Assert.True(Controller.IsDatabaseOpen)
        Assert.False(IsDirty)
        Assert.Equal("People", Controller.Manifest.EntityDefinition.NamePlural)
        Assert.Equal("Saved contacts", LanviRio.Settings.Viewer.Database.KeyValueSettings.Instance.ManifestInfo.Name)
        Assert.True(Directory.GetFiles(DataDirectoryHelper.GetEditorBackupsDir(), "*.dbx1", SearchOption.AllDirectories).Length > 0)
        Assert.True(Directory.GetDirectories(DataDirectoryHelper.GetEditorBackupsDir(), "*", SearchOption.AllDirectories).Length > backups)

        ' A plural left empty does not validate: the save stops before the database is touched,
        ' the failed save offers to close the database (No keeps it open with the change).
        Design.EntityDefinition.NamePlural = String.Empty
        Item(main, "TlbManifestValidate").PerformClick()
        Pump()
        Assert.False(results.ValidationResult.Valid)
        AnswerMessage("No")
        Item(main, "TlbMainSave").PerformClick()
        Pump()
        Assert.False(results.ValidationResult.Valid)
        Assert.True(Controller.IsDatabaseOpen)
        Assert.True(IsDirty)
        Assert.Equal("People", Controller.Manifest.EntityDefinition.NamePlural)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' The manifest information and the entity definition (name, plural, table, display
    ''' field) edited in the property rows (CntDynamicEditor), then saved.
    ''' </summary>
    <Fact>
    Public Sub EditManifestInfoAndEntityDefinition()
        ShowMainWithDatabase()
        ShowPane("treOrganizerInfo")
        Row(Of TextBox)(Properties, "Name").Text = "My contacts"
        Row(Of TextBox)(Properties, "Description").Text = "People I know"
        Row(Of TextBox)(Properties, "Administrator").Text = "Tester"
        Assert.Equal("My contacts", Design.Info.Name)
        Assert.Equal("Tester", Design.Info.Administrator)
        Assert.True(IsDirty)

        ShowPane("treOrganizerEntityDefinition")
        Row(Of TextBox)(Properties, "Name").Text = "Person"
        Row(Of TextBox)(Properties, "Name plural").Text = "Persons"
        ' The table is shown; the database keeps its table (the SQLite part does not rename it).
        Assert.Equal("tbl_contacts", Row(Of TextBox)(Properties, "Database table").Text)
        SelectItem(Row(Of ComboBox)(Properties, "Display name field"), "Last name")
        Assert.Equal("Person", Design.EntityDefinition.Name)
        Assert.Equal("Last name", Design.EntityDefinition.DisplayNameField.Name)

        Save()
        Dim entity = Controller.Manifest.EntityDefinition
        Assert.Equal("Persons", entity.NamePlural)
        Assert.Equal("Last name", entity.DisplayNameField.Name)
        Assert.Equal("My contacts", Controller.Manifest.Info.Name)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Enumerations: add one and fill its items (one by one and in bulk), add the country
    ''' list, delete an unused one; saved, the database has the list's table. Deleting a list that
    ''' fields use clears it from those fields (reference check).
    ''' </summary>
    <Fact>
    Public Sub EditEnumerations()
        ShowMainWithDatabase()
        ShowPane("treOrganizerEnums")
        Dim enums = Part(Of CntEnumsTree)(main, "CntEnumsTree")
        Dim tree = Part(Of TreeView)(enums, "TreMain")
        Item(enums, "TlbMainAddEnumAddEnum").PerformClick()
        Pump()
        Dim colours = Design.EnumFieldListsMutable.Last()
        Assert.Same(colours, Properties.EditObject)
        Row(Of TextBox)(Properties, "Name").Text = "Colours"

        Dim items = Row(Of CntEnumItems)(Properties, "Items")
        AnswerEditObject(Sub(ed) Row(Of TextBox)(ed, "Value").Text = "Red")
        Item(items, "TlbMainAdd").PerformClick()
        Pump()
        AnswerEditObject(Sub(ed) Row(Of TextBox)(ed, "Items").Text = "Green" & Environment.NewLine & Environment.NewLine & "Blue")
        Item(items, "TlbMainAddBulk").PerformClick()
        Pump()
        Assert.Equal({"Red", "Green", "Blue"}, colours.ItemsMutable.OrderBy(Function(x) x.Key).Select(Function(x) x.Value).ToArray())
        Assert.Equal({1, 2, 3}, colours.ItemsMutable.OrderBy(Function(x) x.Key).Select(Function(x) x.Key).ToArray())
        Assert.Equal(3, Part(Of ListView)(items, "LstMain").Items.Count)

        Item(enums, "TlbMainAddEnumAddCountryList").PerformClick()
        Pump()
        Dim countries = Design.EnumFieldListsMutable.Last()
        Assert.True(countries.ItemsMutable.Count > 200)
        Assert.Same(countries, Properties.EditObject)
        AnswerMessage("Yes")
        Item(enums, "TlbMainDelete").PerformClick()
        Pump()
        Assert.DoesNotContain(countries, Design.EnumFieldListsMutable)

        Save()
        Dim saved = Controller.Manifest.EnumLists.Single(Function(x) x.Name = "Colours")
        Assert.Equal(3, saved.Items.Count())
        Using connection As New SQLiteConnection("Data Source=" & Controller.Manifest.DatabaseConnection.Path)
            connection.Open()
            Using command As New SQLiteCommand("SELECT COUNT(*) FROM " & saved.DatabaseTable, connection)
                Assert.Equal(3L, CLng(command.ExecuteScalar()))
            End Using
        End Using
        ' An item of a loaded list edited marks the design changed.
        Assert.False(IsDirty)
        Design.EnumFieldListsMutable.Single(Function(x) x.Name = "Colours").ItemsMutable.First().Value = "Crimson"
        Assert.True(IsDirty)

        ' The template's country list is used by its country fields: deleting it clears them.
        ShowPane("treOrganizerEnums")
        tree = Part(Of TreeView)(enums, "TreMain")
        Dim used = Design.EnumFieldListsMutable.First(Function(x) x.Name <> "Colours")
        Dim users = Design.EntityDefinition.FieldsMutable.OfType(Of LanviRio.UI.Editor.FieldDefinition.EnumFieldDefinitionEditor)().Where(Function(f) f.EnumList Is used).ToList()
        Assert.NotEmpty(users)
        SelectNode(tree, used.Name)
        AnswerMessage("Yes")
        Item(enums, "TlbMainDelete").PerformClick()
        Pump()
        Assert.All(users, Sub(f) Assert.Null(f.EnumList))
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Fields: a new category with a field of each type the new-field list offers, their
    ''' properties edited (a concatenation made of parts), moved and deleted (a system field is
    ''' refused; deleting a field drops the parts that use it); saved, the database has a column for
    ''' each new field.
    ''' </summary>
    <Fact>
    Public Sub EditFields()
        ShowMainWithDatabase()
        ShowPane("treOrganizerFields")
        Dim fields = Part(Of CntFieldsTree)(main, "CntFieldsTree")
        Dim tree = Part(Of TreeView)(fields, "TreMain")
        Item(fields, "TlbMainAddCategory").PerformClick()
        Pump()
        Row(Of TextBox)(Properties, "Name").Text = "Extra"
        Dim category = Design.EntityDefinition.CategoriesMutable.Last()
        Assert.Equal("Extra", category.Name)

        Dim made As New List(Of LanviRio.UI.Editor.FieldDefinition.IBaseFieldDefinitionEditor)
        For Each type In CntNewField.GetFieldTypes()
            Dim typeName = type.Value.LocalizedFieldName
            SelectNode(tree, "Extra")
            AnswerEditObject(Sub(ed)
                                 Row(Of TextBox)(ed, "Name").Text = "New " & typeName
                                 Assert.Equal("Extra", Row(Of ComboBox)(ed, "Category").Text)
                                 Dim list = Find(Of XPTable.Models.Table)(Row(Of CntNewField)(ed, "Field type"), "LstMain")
                                 Dim r = list.TableModel.Rows.Cast(Of XPTable.Models.Row)().Single(Function(x) CStr(x.Cells(1).Text) = typeName)
                                 list.TableModel.Selections.SelectCells(r.Index, 0, r.Index, 0)
                             End Sub)
            Item(fields, "TlbMainAddField").PerformClick()
            Pump()
            Dim field = Design.EntityDefinition.FieldsMutable.Last()
            Assert.Equal("New " & typeName, field.Name)
            Assert.Equal(type.Key, field.GetType())
            Assert.Same(field, Properties.EditObject)
            made.Add(field)
        Next
        Assert.Equal(13, made.Count)

        ' Their own properties, in the property rows.
        Dim birth = Design.EntityDefinition.FieldsMutable.First(Function(f) f.Name = "Date of birth")
        For Each field In made
            SelectNode(tree, field.Name)
            Select Case field.GetType().Name
                Case "StringFieldDefinitionEditor"
                    Row(Of NumericUpDown)(Properties, "Maximum length").Value = 40
                    Row(Of TextBox)(Properties, "Default text").Text = "none"
                Case "IntegerFieldDefinitionEditor"
                    Row(Of NumericUpDown)(Properties, "Max").Value = 99
                Case "EnumFieldDefinitionEditor"
                    SelectItem(Row(Of ComboBox)(Properties, "Enum list"), Design.EnumFieldListsMutable.First().Name)
                    SelectItem(Row(Of ComboBox)(Properties, "Default value"), Design.EnumFieldListsMutable.First().ItemsMutable.OrderBy(Function(x) x.Key).Last().Value)
                Case "AgeFieldDefinitionEditor"
                    SelectItem(Row(Of ComboBox)(Properties, "Start date field"), "Date of birth")
                Case "AnniversaryFieldDefinitionEditor"
                    SelectItem(Row(Of ComboBox)(Properties, "Date field"), "Date of birth")
                Case "BooleanFieldDefinitionEditor"
                    Row(Of CheckBox)(Properties, "Default value").Checked = True
                Case "ConcatFieldDefinitionEditor"
                    Dim parts = Row(Of CntConcatList)(Properties, "Parts")
                    AnswerEditObject(Sub(ed)
                                         SelectItem(Row(Of ComboBox)(ed, "Field"), made.First().Name)
                                         Row(Of TextBox)(ed, "Postfix").Text = ", "
                                     End Sub)
                    Item(parts, "TlbMainAddField").PerformClick()
                    Pump()
                    AnswerEditObject(Sub(ed) Row(Of TextBox)(ed, "Text").Text = "!")
                    Item(parts, "TlbMainAddStaticText").PerformClick()
                    Pump()
                    Assert.Equal(2, Part(Of ListView)(parts, "LstMain").Items.Count)
            End Select
        Next
        Assert.Equal(40, made.OfType(Of LanviRio.UI.Editor.FieldDefinition.StringFieldDefinitionEditor)().Single().MaxLenght)
        Assert.Same(birth, made.OfType(Of LanviRio.UI.Editor.FieldDefinition.AgeFieldDefinitionEditor)().Single().AgeSourceFieldDefinition)

        ' Move: the last field of the category goes up one place.
        Dim last = made.Last()
        Dim order = last.Order
        SelectNode(tree, last.Name)
        Item(fields, "TlbMainMoveUp").PerformClick()
        Pump()
        Assert.Equal(order - 1, last.Order)

        ' A system field is not deleted.
        Dim seen As New List(Of String)
        SelectNode(tree, Design.EntityDefinition.FieldsMutable.First(Function(f) f.IsSystem).Name)
        AnswerMessage("OK", seen)
        Item(fields, "TlbMainDelete").PerformClick()
        Pump()
        Assert.Single(seen)
        Assert.Equal(made.Count, Design.EntityDefinition.FieldsMutable.Where(Function(f) f.Category Is category).Count())

        Save()
        Dim columns = TableColumns(Controller.Manifest.DatabaseConnection.Path, Controller.Manifest.EntityDefinition.DatabaseTable)
        Dim newFields = Controller.Manifest.EntityDefinition.Fields.Where(Function(f) f.Name.StartsWith("New ")).ToList()
        Assert.Equal(13, newFields.Count)
        ' Calculated fields (age, anniversary, concatenation) have no column of their own.
        For Each field In newFields.Where(Function(f) Not f.IsFormula)
            Assert.Contains(field.DatabaseColumn, columns)
        Next

        ' Deleting the string field drops the concatenation's part that used it.
        ShowPane("treOrganizerFields")
        tree = Part(Of TreeView)(fields, "TreMain")
        Dim concat = Design.EntityDefinition.FieldsMutable.OfType(Of LanviRio.UI.Editor.FieldDefinition.ConcatFieldDefinitionEditor)().Single(Function(f) f.Name.StartsWith("New "))
        Assert.Equal(2, concat.ConcatStringElementsMutable.Count)
        Dim deleted = made.First().Name
        SelectNode(tree, deleted)
        AnswerMessage("Yes")
        Item(fields, "TlbMainDelete").PerformClick()
        Pump()
        Assert.DoesNotContain(Design.EntityDefinition.FieldsMutable, Function(f) f.Name = deleted)
        Assert.Equal(1, concat.ConcatStringElementsMutable.Count)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Default columns: add, edit, move, sort column, delete, and a width set in the
    ''' column width designer (FrmColumnWidthDesigner); saved.
    ''' </summary>
    <Fact>
    Public Sub EditDefaultColumns()
        ShowMainWithDatabase()
        ShowPane("treOrganizerDefaultColumns")
        Dim table = Design.EntityDefinition.DefaultColumnsEntityTableMutable
        Dim list = Row(Of CntDefaultColumnsList)(Properties, "Columns")
        Dim rows = Part(Of ListView)(list, "LstMain")
        Dim count = table.ColumnsMutable.Count
        AnswerEditObject(Sub(ed)
                             SelectItem(Row(Of ComboBox)(ed, "Field"), "Nationality")
                             Find(Of NumericUpDown)(Row(Of ColumnWidthBox)(ed, "Width"), "NupUpDown").Value = 180
                         End Sub)
        Item(list, "TlbMainAddColumn").PerformClick()
        Pump()
        Dim added = table.ColumnsMutable.OrderBy(Function(c) c.Id).Last()
        Assert.Equal("Nationality", added.Field.Name)
        Assert.Equal(count + 1, table.ColumnsMutable.Count)
        Assert.Equal(180, added.Width)
        Assert.Equal("Nationality", rows.Items(rows.Items.Count - 1).Text)

        ' Edit it, then move it up one place.
        rows.Items(rows.Items.Count - 1).Selected = True
        Pump()
        AnswerEditObject(Sub(ed) Find(Of NumericUpDown)(Row(Of ColumnWidthBox)(ed, "Width"), "NupUpDown").Value = 190)
        Item(list, "TlbMainEdit").PerformClick()
        Pump()
        Assert.Equal(190, added.Width)
        Dim id = added.Id
        Item(list, "TlbMainMoveUp").PerformClick()
        Pump()
        Assert.Equal(id - 1, added.Id)
        Assert.Equal("Nationality", rows.Items(rows.Items.Count - 2).Text)

        ' It becomes the sort column; the sort order and the row height are rows of their own.
        SelectItem(Row(Of ComboBox)(Properties, "Sort column"), "Nationality")
        Assert.Same(added, table.SortColumnMutable)
        Row(Of NumericUpDown)(Properties, "Row height").Value = 30

        ' The width designer: the first column dragged to 123 pixels.
        Answer(Of FrmColumnWidthDesigner)(Sub(f)
                                                 Find(Of XPTable.Models.Table)(f, "LstMain").ColumnModel.Columns(0).Width = 123
                                                 Find(Of Button)(f, "BtnOk").PerformClick()
                                             End Sub)
        Item(list, "TlbMainOpenWidthEditor").PerformClick()
        Pump()
        Assert.Equal(123, table.ColumnsMutable.OrderBy(Function(c) c.Id).First().Width)

        ' The last column goes.
        Dim lastName = rows.Items(rows.Items.Count - 1).Text
        rows.Items(rows.Items.Count - 1).Selected = True
        Pump()
        AnswerMessage("Yes")
        Item(list, "TlbMainDelete").PerformClick()
        Pump()
        Assert.Equal(count, table.ColumnsMutable.Count)

        Save()
        Dim saved = Controller.Manifest.EntityDefinition.DefaultColumnsEntityTable
        Assert.Equal("Nationality", saved.SortColumn.Field.Name)
        Assert.Equal(30, saved.RowHeight)
        Assert.Equal(123, saved.Columns.OrderBy(Function(c) c.Id).First().Width)
        Assert.DoesNotContain(saved.Columns, Function(c) c.Field.Name = lastName)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' An entity action with its arguments (a field and a static text), moved; saved.
    ''' </summary>
    <Fact>
    Public Sub EditEntityActions()
        ShowMainWithDatabase()
        ShowPane("treOrganizerActions")
        Dim actions = Part(Of CntActionsTree)(main, "CntActionsTree")
        Item(actions, "TlbMainAddAction").PerformClick()
        Pump()
        Dim action = CType(Design.EntityDefinition.ActionsMutable.Last(), LanviRio.UI.Editor.EntityAction.EntityActionDefinitionEditor)
        Assert.Same(action, Properties.EditObject)
        Row(Of TextBox)(Properties, "Name").Text = "Mail to"
        Row(Of TextBox)(Properties, "Filename").Text = "mailto:"
        Row(Of CheckBox)(Properties, "Ask confirmation").Checked = True

        Dim arguments = Row(Of CntActionArgumentsList)(Properties, "Arguments")
        AnswerEditObject(Sub(ed) Row(Of TextBox)(ed, "Text").Text = "?subject=Hello")
        Item(arguments, "TlbMainAddStaticText").PerformClick()
        Pump()
        AnswerEditObject(Sub(ed)
                             SelectItem(Row(Of ComboBox)(ed, "Field"), "Email")
                             Row(Of TextBox)(ed, "Prefix").Text = "<"
                             Row(Of TextBox)(ed, "Postfix").Text = ">"
                         End Sub)
        Item(arguments, "TlbMainAddField").PerformClick()
        Pump()
        Assert.Equal(2, action.ArgumentListMutable.Count)
        ' The field argument (selected, last) moves before the text.
        Item(arguments, "TlbMainMoveUp").PerformClick()
        Pump()
        Dim ordered = action.ArgumentListMutable.OrderBy(Function(a) a.Order).ToList()
        Assert.IsType(Of LanviRio.UI.Editor.EntityAction.FieldActionElementEditor)(ordered(0))
        Assert.IsType(Of LanviRio.UI.Editor.EntityAction.StaticActionElementEditor)(ordered(1))

        Save()
        Dim saved = Controller.Manifest.EntityDefinition.Actions.Single(Function(a) a.Name = "Mail to")
        Assert.Equal("mailto:", saved.Filename)
        Assert.True(saved.AskConfirmation)
        Dim args = saved.ArgumentList.OrderBy(Function(a) a.Order).ToList()
        Assert.Equal("Email", CType(args(0), LanviRio.Domain.EntityAction.IFieldActionElement).Field.Name)
        Assert.Equal("<", CType(args(0), LanviRio.Domain.EntityAction.IFieldActionElement).Prefix)
        Assert.Equal("?subject=Hello", CType(args(1), LanviRio.Domain.EntityAction.IStaticActionElement).Text)
        ' An argument of a loaded action removed marks the design changed.
        Dim loaded = CType(Design.EntityDefinition.ActionsMutable.Single(Function(a) a.Name = "Mail to"), LanviRio.UI.Editor.EntityAction.EntityActionDefinitionEditor)
        Assert.False(IsDirty)
        loaded.ArgumentListMutable.Remove(loaded.ArgumentListMutable.First())
        Assert.True(IsDirty)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' A summary tab control with a tab of each of the four kinds, and a main-form toolbar
    ''' with items picked from the new-item list (all 21 kinds offered), one of them an export on the
    ''' filter whose plug-in comes from the list of export plug-ins; saved.
    ''' </summary>
    <Fact>
    Public Sub EditSummaryAndToolbars()
        ShowMainWithDatabase()
        ShowPane("treOrganizerSummary")
        Dim summary = Part(Of CntSummaryTree)(main, "CntSummaryTree")
        Dim controls = Design.EntityDefinition.SummaryControlsMutable.Count
        Item(summary, "TlbMainAddTabControl").PerformClick()
        Pump()
        Dim control = Design.EntityDefinition.SummaryControlsMutable.Last()
        Assert.Equal(controls + 1, Design.EntityDefinition.SummaryControlsMutable.Count)
        For Each kind In {"TlbMainAddTabPageFieldCategory", "TlbMainAddTabPagePictureField", "TlbMainAddTabPageTextField", "TlbMainAddTabPageTags"}
            Part(Of TreeView)(summary, "TreMain").SelectedNode = Part(Of TreeView)(summary, "TreMain").Nodes(Part(Of TreeView)(summary, "TreMain").Nodes.Count - 1)
            Pump()
            Item(summary, kind).PerformClick()
            Pump()
            Dim tab = control.SummaryTabListMutable.Last()
            Assert.Same(tab, Properties.EditObject)
            Select Case kind
                Case "TlbMainAddTabPageFieldCategory"
                    SelectItem(Row(Of ComboBox)(Properties, "Field category", "FieldCategory"), "Work")
                Case "TlbMainAddTabPagePictureField"
                    SelectItem(Row(Of ComboBox)(Properties, "Picture field", "PictureField"), "Photo")
                Case "TlbMainAddTabPageTextField"
                    SelectItem(Row(Of ComboBox)(Properties, "Text field", "TextField"), "Comment")
            End Select
        Next
        Assert.Equal(4, control.SummaryTabListMutable.Count)

        ' A toolbar with an export-on-filter item and a separator.
        ShowPane("treOrganizerMainFormToolBar")
        Dim toolbars = Part(Of CntMainFormToolbarItems)(main, "CntMainFormToolbarItems")
        Item(toolbars, "TlbMainAddControl").PerformClick()
        Pump()
        Dim toolbar = Design.MainFormToolbarItemsMutable.Last()
        Row(Of TextBox)(Properties, "Name", "Name").Text = "Exports"
        Dim offered As Integer
        For Each kind In {GetType(LanviRio.UI.Editor.Toolbar.ExportFilterDirectToolbarItemDefinitionEditor), GetType(LanviRio.UI.Editor.Toolbar.SeperatorToolbarItemDefinitionEditor)}
            AnswerEditObject(Sub(ed)
                                 Dim list = Find(Of TreeView)(Row(Of CntNewMainFormToolbarItem)(ed, "Toolbar item", "ToolbarItem"), "TreMain")
                                 offered = AllNodes(list.Nodes).Count()
                                 list.SelectedNode = AllNodes(list.Nodes).First(Function(n) n.Tag.GetType() Is kind)
                             End Sub)
            Item(toolbars, "TlbMainAddItem").PerformClick()
            Pump()
        Next
        Assert.Equal(21, offered)
        Assert.Equal(2, toolbar.ToolbarItemListMutable.Count)
        Dim export = CType(toolbar.ToolbarItemListMutable.First(), LanviRio.UI.Editor.Toolbar.ExportFilterDirectToolbarItemDefinitionEditor)
        SelectNode(Part(Of TreeView)(toolbars, "TreMain"), export.ToDisplayString())
        Dim plugins = Row(Of ComboBox)(Properties, "Plug-in", "PluginName")
        Assert.Contains(plugins.Items.Cast(Of String)(), Function(x) x.Contains("|LanviRio.Export.CSV"))
        plugins.SelectedItem = plugins.Items.Cast(Of String)().First(Function(x) x.Contains("|LanviRio.Export.CSV"))
        Assert.Contains("LanviRio.Export.CSV", export.PluginName)

        Save()
        Dim savedToolbar = Controller.Manifest.MainFormToolbarItems.Single(Function(t) t.Name = "Exports")
        Assert.Equal(2, savedToolbar.ToolbarItemList.Count())
        Assert.Contains("LanviRio.Export.CSV", CType(savedToolbar.ToolbarItemList.First(), LanviRio.Domain.Toolbar.IExportFilterDirectToolbarItemDefinition).PluginName)
        Assert.Equal(4, Controller.Manifest.EntityDefinition.SummaryControls.OrderBy(Function(c) c.Order).Last().SummaryTabList.Count())
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' The local settings dialog (FrmLocalSettings) stores what is changed in it; Help
    ''' shows About; the Debug menu shows only with -debug, as in the Viewer.
    ''' </summary>
    <Fact>
    Public Sub LocalSettingsHelpDebug()
        ShowMain()
        Dim before = LocalSettings().MainForm.ShowDirtyDataConfirmation
        Answer(Of FrmLocalSettings)(Sub(f)
                                         Dim check = Find(Of CheckBox)(f, "ChkMessageUnsavedChanges")
                                         Assert.Equal(before, check.Checked)
                                         check.Checked = Not before
                                         Find(Of Button)(f, "BtnOk").PerformClick()
                                     End Sub)
        Item(main, "TlbMainToolsAppSettings").PerformClick()
        Pump()
        Assert.Equal(Not before, LocalSettings().MainForm.ShowDirtyDataConfirmation)
        LocalSettings().MainForm.ShowDirtyDataConfirmation = before

        Dim about As String = Nothing
        Answer(Function(f) f.GetType().Name = "FrmAbout", Sub(f)
                                                              about = f.Text
                                                              f.Close()
                                                          End Sub)
        Item(main, "MnuMainHelpAbout").PerformClick()
        Pump()
        Assert.NotNull(about)

        Assert.False(Item(main, "MnuMainDebug").Visible)
        main.Dispose()
        Dim parameters = GetField(application, "_CommandLineParameters")
        SetField(application, "_CommandLineParameters", New CommandlineParser({"-datadir", DataDirectoryHelper.DataDirectory, "-debug"}).Parse())
        Try
            ShowMain()
        Finally
            SetField(application, "_CommandLineParameters", parameters)
        End Try
        Assert.True(Item(main, "MnuMainDebug").Visible)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' The default columns' sort order row: Ascending, the first entry of its list, picked after
    ''' Descending, is the order the design keeps.
    ''' </summary>
    <Fact>
    Public Sub SortOrderTakesTheFirstEntryOfItsList()
        ShowMainWithDatabase()
        ShowPane("treOrganizerDefaultColumns")
        Dim order = Row(Of SortOrderCombobox)(Properties, "Sort order")
        order.SelectedIndex = 1
        order.SelectedIndex = 0
        Assert.Equal(ComponentModel.ListSortDirection.Ascending, Design.EntityDefinition.DefaultColumnsEntityTableMutable.SortOrder)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' The manifest XML the Editor writes under Turkish regional settings, where a capital I
    ''' lowercases to a dotless one, is read back elsewhere: its names are the ones the manifest
    ''' loader knows.
    ''' </summary>
    <Fact>
    Public Sub ManifestWrittenUnderTurkishRegionalSettingsIsRead()
        ShowMainWithDatabase()
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Dim xml As String
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("tr-TR")
        Try
            xml = New ManifestWriter(Design).GetManifextXml()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Dim result As New ValidationResult
        Using loader As New Loader.Manifest.XmlManifestLoader(New DummyDataAccessConnectionInfoEditor(), xml)
            loader.Validate(result, False)
        End Using
        AssertValid(result)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Manifest text of an older scheme, handed to the loader together with its database: the
    ''' handler migrates the database once and the loader goes on with the migrated manifest. A
    ''' second request is refused, so a loader that asks again fails instead of looping.
    ''' </summary>
    <Fact>
    Public Sub OlderManifestTextIsMigratedOnce()
        ShowMainWithDatabase()
        Dim path = IO.Path.Combine(TempDir, "Old.dbx1")
        File.Copy(madeDatabase, path)
        Dim connection As New LanviRio.DAL.SQLite.DatabaseConnection(New LanviRio.DAL.SQLite.DatabaseConnectionInfo(path))
        Dim xml As String
        Using sql As New SQLiteConnection(connection.ConnectionString)
            sql.Open()
            Using command As New SQLiteCommand("SELECT Manifest FROM tbl_manifest", sql)
                xml = CStr(command.ExecuteScalar()).Replace("schemeversion=""11""", "schemeversion=""10""")
            End Using
            Using command As New SQLiteCommand("UPDATE tbl_manifest SET Manifest=@manifest, Checksum=@checksum", sql)
                command.Parameters.AddWithValue("@manifest", xml)
                command.Parameters.AddWithValue("@checksum", ChecksumHelper.GetHash(xml))
                command.ExecuteNonQuery()
            End Using
        End Using
        Dim migrations = 0
        Dim result As New ValidationResult
        Using loader As New Loader.Manifest.XmlManifestLoader(connection, xml)
            AddHandler loader.TryManifestVersionUpdate, Sub(sender, e)
                                                             migrations += 1
                                                             LanviRio.DAL.Factory.GetMigrationControllerInstance(e.ManifestBase).Migrate(e.ValidationResult)
                                                             e.Success = e.ValidationResult.Valid AndAlso migrations = 1
                                                         End Sub
            loader.Validate(result, False)
            AssertValid(result)
            Assert.Equal(11, loader.Manifest.SchemeVersion)
        End Using
        Assert.Equal(1, migrations)
        AssertNoUnexpectedDialog()
    End Sub

End Class
