Imports System.Data.SQLite
Imports System.IO
Imports LanviRio.Common
Imports LanviRio.DAL
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityForm
Imports LanviRio.Loader.Manifest
Imports LanviRio.UI.Components
Imports LanviRio.UI.Templates
Imports Xunit

''' <summary>
''' The entity form (LanviRio.Loader.EntityForm) as the Viewer opens it: a database made by DatabaseController (LanviRio.Loader.Manifest) from a
''' manifest with every field type, then EntityManifest.GetNewEntityForm, shown under Xvfb and used
''' through its controls and toolbar: one tab per category plus Tags with a control per field type,
''' Save writing the entity, and the dirty marker and the save-changes prompt on closing.
''' </summary>
Public Class EntityFormTests
    Implements IDisposable

    ''' <summary>
    ''' Each test runs on a new instance of this class in xUnit, so each test gets its own folder
    ''' and database file; the "N" format leaves the GUID as 32 hex digits with no hyphens, which is
    ''' safe in a file name.
    ''' </summary>
    Private ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "LanviRioEntityFormTests_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The constructor, the helpers and every test share this controller: ShowNewForm and
    ''' StoredThings read its Manifest, so the database must stay open until Dispose closes it.
    ''' </summary>
    Private ReadOnly Controller As New DatabaseController
    ''' <summary>
    ''' Entity forms are created with this form as their owner, the way the Viewer's main window
    ''' owns them.
    ''' </summary>
    Private ReadOnly MainForm As New Form With {.Text = "main"}

    ''' <summary>
    ''' The ids in this manifest are what the tests depend on: fields 1–7 sit in category 1 and
    ''' fields 8–15 in category 2, and the category order attributes give the tab order. The age and
    ''' anniversary fields both take field 6 as their source. Concat string 1 joins field 3, a
    ''' static "#" and field 4. The enum field defaults to key 1 of list 1, which is "Alpha".
    ''' </summary>
    Private Const ManifestText As String =
        "<?xml version=""1.0"" encoding=""utf-16""?>" &
        "<manifest id=""5b0a3c1e-7d2f-4c3b-9a8e-1f2e3d4c5b6a"" schemeversion=""11"">" &
        "<information name=""Things"" description=""Every field type"" administrator=""tests"" allowdatabaseoverwrite=""true""/>" &
        "<enumfieldlists><list id=""1"" name=""Kinds"" databasetable=""tbl_enum_kinds""><item key=""1"" value=""Alpha""/><item key=""2"" value=""Beta""/></list></enumfieldlists>" &
        "<entities><entity name=""Thing"" nameplural=""Things"" databasetable=""tbl_things"" displaynamefieldid=""3"">" &
        "<fieldcategories><category id=""1"" name=""General"" order=""1""/><category id=""2"" name=""Details"" order=""2""/></fieldcategories>" &
        "<fields>" &
        "<idfielddefinition id=""1"" name=""Id"" databasecolumn=""id"" order=""1"" categoryid=""1"" defaultcolumnwidth=""50""/>" &
        "<modifiedfielddefinition id=""2"" name=""Modified"" databasecolumn=""modified"" order=""2"" categoryid=""1"" defaultcolumnwidth=""90""/>" &
        "<stringfielddefinition id=""3"" name=""Name"" databasecolumn=""name"" order=""3"" categoryid=""1"" defaultcolumnwidth=""90"" maxlenght=""50""/>" &
        "<integerfielddefinition id=""4"" name=""Count"" databasecolumn=""count"" order=""4"" categoryid=""1"" defaultcolumnwidth=""90"" min=""0"" max=""1000""/>" &
        "<doublefielddefinition id=""5"" name=""Price"" databasecolumn=""price"" order=""5"" categoryid=""1"" defaultcolumnwidth=""90"" min=""0"" max=""1000""/>" &
        "<datefielddefinition id=""6"" name=""Birthday"" databasecolumn=""birthday"" order=""6"" categoryid=""1"" defaultcolumnwidth=""90""/>" &
        "<timefielddefinition id=""7"" name=""Start"" databasecolumn=""start"" order=""7"" categoryid=""1"" defaultcolumnwidth=""90""/>" &
        "<colorfielddefinition id=""8"" name=""Colour"" databasecolumn=""colour"" order=""1"" categoryid=""2"" defaultcolumnwidth=""90""/>" &
        "<booleanfielddefinition id=""9"" name=""Active"" databasecolumn=""active"" order=""2"" categoryid=""2"" defaultcolumnwidth=""90""/>" &
        "<picturefielddefinition id=""10"" name=""Photo"" databasecolumn=""photo"" order=""3"" categoryid=""2"" defaultcolumnwidth=""90"" autoresize=""true"" maximumwidth=""200"" maximumheight=""200""/>" &
        "<enumfielddefinition id=""11"" name=""Kind"" databasecolumn=""kind"" order=""4"" categoryid=""2"" defaultcolumnwidth=""90"" defaultvaluekey=""1"" enumlistid=""1""/>" &
        "<textfielddefinition id=""12"" name=""Notes"" databasecolumn=""notes"" order=""5"" categoryid=""2"" defaultcolumnwidth=""90"" editorheight=""80""/>" &
        "<agefielddefinition id=""13"" name=""Years"" databasecolumn=""years"" order=""6"" categoryid=""2"" defaultcolumnwidth=""90"" agesourcefieldid=""6""/>" &
        "<concatfielddefinition id=""14"" name=""Label"" databasecolumn=""label"" order=""7"" categoryid=""2"" defaultcolumnwidth=""90"" concatfieldstringid=""1""/>" &
        "<anniversaryfielddefinition id=""15"" name=""NextBirthday"" databasecolumn=""nextbirthday"" order=""8"" categoryid=""2"" defaultcolumnwidth=""90"" anniversarysourcefieldid=""6""/>" &
        "</fields>" &
        "<concatfieldstrings><concatfieldstring id=""1""><fieldtext order=""1"" id=""3"" prefix="""" postfix=""""/><statictext order=""2"">#</statictext><fieldtext order=""3"" id=""4"" prefix="""" postfix=""""/></concatfieldstring></concatfieldstrings>" &
        "<defaultcolumns sortcolumnindex=""0"" sortorder=""0"" rowheight=""20""><column order=""1"" fieldid=""3"" width=""150""/></defaultcolumns>" &
        "</entity></entities></manifest>"

    ''' <summary>
    ''' Creates the database as the Viewer does (its loading dialog runs the work), then opens it
    ''' again, and shows the main form the entity forms belong to.
    ''' </summary>
    Public Sub New()
        ' The folder must exist before CreateDatabase writes the file into it.
        Directory.CreateDirectory(TempDir)
        ' As the Viewer at start: a data directory with its picture cache (pictures are saved there).
        TestDataDirectory.SetUp()
        ' The controller raises this event with the work to run; running it inside a modal
        ' FrmLoading keeps the Viewer's own path, with its dialog and message loop, instead of
        ' calling the work directly.
        AddHandler Controller.ShowLoadingDialog, Sub(sender, work)
                                                     Using loading As New FrmLoading(work)
                                                         loading.ShowDialog()
                                                     End Using
                                                 End Sub
        ' The local is named path, and VB names ignore case, so inside this block the class has to
        ' be reached as IO.Path.
        Dim path As String = IO.Path.Combine(TempDir, "things.dbx1")
        Dim connection As New DAL.SQLite.DatabaseConnection(New DAL.SQLite.DatabaseConnectionInfo(path))
        ' A failed rule would make the later steps meaningless, so validation is checked right
        ' after creation.
        Controller.CreateDatabase(path, connection, New TestTemplate("Things", ManifestText), Nothing)
        AssertValid(Controller.ValidationResult)
        ' Closing and reopening means the forms are tested against a database loaded from disk, as
        ' when the Viewer opens an existing file, not against the state that creation left behind.
        Controller.CloseDatabase(False)
        Controller.OpenDatabase(path)
        AssertValid(Controller.ValidationResult)
        ' The owner has to be visible before the entity forms are shown over it.
        MainForm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList takes a copy because each Close removes the form from Application.OpenForms while
        ' the loop is still running.
        For Each open As Form In Application.OpenForms.OfType(Of FrmEntityBase)().ToList()
            open.Close()
        Next
        MainForm.Dispose()
        Controller.CloseDatabase(True)
        ' System.Data.SQLite keeps pooled connections that hold the file open. Clearing the pools
        ' and running finalizers releases the file, so Directory.Delete can remove the folder.
        SQLiteConnection.ClearAllPools()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Directory.Delete(TempDir, True)
    End Sub

    Private Shared Sub AssertValid(result As ValidationResult)
        ' Only the failed rules go into the assertion message, so a failing validation shows why
        ' it failed and not the whole rule list.
        Dim failed = result.Rules.Where(Function(r) TypeOf r Is ValidationRuleFailed).Select(Function(r) r.ToString())
        Assert.True(result.Valid, String.Join(Environment.NewLine, failed))
    End Sub

    ''' <summary>
    ''' A single DoEvents handles only the messages already queued; handlers can post further
    ''' messages, such as layout or BeginInvoke calls, so several passes let those settle before a
    ''' test looks at the controls.
    ''' </summary>
    Private Shared Sub Pump()
        For i = 1 To 5
            Application.DoEvents()
        Next
    End Sub

    Private Function ShowNewForm() As FrmEntityBase
        ' Without an entity argument the manifest builds the form for a new, unsaved entity.
        Dim form As FrmEntityBase = Controller.Manifest.GetNewEntityForm(MainForm)
        form.Show()
        ' The form is shown and pumped so its tabs and field rows exist and are laid out before
        ' the tests look for them.
        Pump()
        Return form
    End Function

    Private Shared Function Tabs(form As Form) As TabControl
        ' Find with searchAllChildren True searches every nested control, and Single fails the
        ' test if there are zero or several controls named "TabMain".
        Return CType(form.Controls.Find("TabMain", True).Single(), TabControl)
    End Function

    ''' <summary>
    ''' The edit control beside each caption, per tab, as the user sees the rows.
    ''' </summary>
    Private Shared Function EditControls(form As Form) As Dictionary(Of String, Control)
        ' Each caption label is paired with the control in column 1 of its own table row. Add
        ' throws on a repeated caption, so captions must be unique across all tabs. The test that
        ' opens a new form expects exactly the fifteen field names, so the Tags page adds no
        ' caption pairs.
        Dim result As New Dictionary(Of String, Control)
        For Each page As TabPage In Tabs(form).TabPages
            For Each table In page.Controls.OfType(Of TableLayoutPanel)()
                For Each caption In table.Controls.OfType(Of Label)()
                    result.Add(caption.Text, table.GetControlFromPosition(1, table.GetRow(caption)))
                Next
            Next
        Next
        Return result
    End Function

    Private Shared Sub Click(form As Form, item As String)
        ' PerformClick raises the item's Click as a mouse click would; the pump then lets any
        ' follow-up messages run before the caller asserts.
        CType(form.Controls.Find("TlbMain", True).Single(), ToolStrip).Items(item).PerformClick()
        Pump()
    End Sub

    Private Function StoredThings() As List(Of DynamicEntityBase)
        ' The entities are read back through a repository from the DAL factory, separate from the
        ' form, so the assertions see what was actually written to the database.
        Return Factory.GetEntityRepositoryInstance(Controller.Manifest, Controller.Manifest.EntityType).GetAll(100).Entities.ToList()
    End Function

    Private Shared Function Value(ent As DynamicEntityBase, field As String) As Object
        ' The dynamic entity type has one property for each manifest field name. An unknown name
        ' gives Nothing from GetProperty and so an exception here.
        Return ent.GetType().GetProperty(field).GetValue(ent)
    End Function

    <Fact>
    Public Sub EntityFormOpensWithAControlPerFieldType()
        Dim form As FrmEntityBase = ShowNewForm()

        ' The title is built from "New" and the entity name from the manifest.
        Assert.Equal("New Thing", form.Text)
        ' The two categories appear in their order attribute (1, then 2), followed by the Tags
        ' page.
        Assert.Equal({"General", "Details", "Tags"}, Tabs(form).TabPages.Cast(Of TabPage)().Select(Function(t) t.Text).ToArray())
        ' Id, Modified and the three computed fields (age, concat, anniversary) all show as
        ' read-only text boxes; only the class Name is compared, not the namespace.
        Dim expected As New Dictionary(Of String, String) From {
            {"Id", "TextBoxReadOnly"}, {"Modified", "TextBoxReadOnly"}, {"Name", "TextBox"}, {"Count", "NumericUpDown"},
            {"Price", "DoubleBox"}, {"Birthday", "DateTimePickerEx"}, {"Start", "DateTimePickerEx"}, {"Colour", "ColorField"},
            {"Active", "CheckBox"}, {"Photo", "PictureField"}, {"Kind", "CustomComboboxContainer"}, {"Notes", "TextBox"},
            {"Years", "TextBoxReadOnly"}, {"Label", "TextBoxReadOnly"}, {"NextBirthday", "TextBoxReadOnly"}}
        Dim shown As Dictionary(Of String, Control) = EditControls(form)
        ' Comparing the sorted key lists fails on any missing or extra caption, which the type
        ' loop below would not catch.
        Assert.Equal(expected.Keys.OrderBy(Function(k) k), shown.Keys.OrderBy(Function(k) k))
        For Each kvp In expected
            Assert.Equal(kvp.Value, shown(kvp.Key).GetType().Name)
        Next
        ' The Notes field comes from a text field definition and must allow several lines, unlike
        ' the Name string field.
        Assert.True(CType(shown("Notes"), TextBox).Multiline)
        ' With defaultvaluekey 1, a new entity starts on the item "Alpha".
        Assert.Equal("Alpha", CType(shown("Kind"), CustomComboboxContainer).CmbEnums.GetSelectedEnumItem().Value)

        ' a new entity can't be cloned, refreshed or deleted yet
        Dim toolbar = CType(form.Controls.Find("TlbMain", True).Single(), ToolStrip)
        ' A new entity has no stored row yet, so only Save is usable.
        Assert.False(toolbar.Items("TlbMainDelete").Enabled)
        Assert.True(toolbar.Items("TlbMainSave").Enabled)
    End Sub

    <Fact>
    Public Sub SaveWritesTheEntity()
        Dim form As FrmEntityBase = ShowNewForm()
        Dim shown As Dictionary(Of String, Control) = EditControls(form)

        CType(shown("Name"), TextBox).Text = "Widget"
        CType(shown("Count"), NumericUpDown).Value = 7
        ' The values chosen lie inside the manifest's 0–1000 min and max, so no clamping takes
        ' place.
        CType(shown("Price"), DoubleBox).Value = 12.5
        Dim birthday = CType(shown("Birthday"), DateTimePicker)
        ' The date field can be empty, and ticking the box gives it a value before the date is
        ' set.
        birthday.Checked = True
        birthday.Value = New Date(1990, 3, 4)
        Dim start = CType(shown("Start"), DateTimePicker)
        start.Checked = True
        ' Only the 08:30 time part counts; the field is stored as a TimeOnly, as the assertion
        ' below shows.
        start.Value = New Date(2000, 1, 1, 8, 30, 0)
        CType(shown("Colour"), ColorField).Color = Color.FromArgb(255, 10, 20, 30)
        CType(shown("Active"), CheckBox).Checked = True
        ' The assertion below expects the stored picture to keep its 16×8 size, which is within
        ' the manifest's 200×200 maximum.
        CType(shown("Photo"), PictureField).Picture = New Bitmap(16, 8)
        Dim kinds = CType(shown("Kind"), CustomComboboxContainer).CmbEnums
        ' Key 2 of the manifest's single enum list is "Beta", which differs from the default so
        ' the change is visible.
        kinds.SetSelectedEnumItem(Controller.Manifest.EnumLists.Single().Items.Single(Function(i) i.Key = 2))
        CType(shown("Notes"), TextBox).Text = "Two" & vbCrLf & "lines"
        Click(form, "TlbMainSave")

        ' Single also checks that one Save produced exactly one row.
        Dim saved As DynamicEntityBase = StoredThings().Single()
        ' After saving, the form's entity carries the id the database gave it.
        Assert.Equal(saved.GetId(), form.Entity.GetId())
        Assert.Equal($"Properties of Thing Widget ({saved.GetId()})", form.Text)
        Assert.Equal("Widget", Value(saved, "Name"))
        Assert.Equal(7, Value(saved, "Count"))
        Assert.Equal(12.5, Value(saved, "Price"))
        Assert.Equal(New Date(1990, 3, 4), Value(saved, "Birthday"))
        Assert.Equal(TimeOnly.FromDateTime(New Date(2000, 1, 1, 8, 30, 0)), Value(saved, "Start"))
        ' Comparing ToArgb values looks only at the colour channels, because Color equality also
        ' compares the name and the known-colour state.
        Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb(), CType(Value(saved, "Colour"), Color).ToArgb())
        Assert.Equal(True, Value(saved, "Active"))
        Assert.Equal(New Size(16, 8), CType(Value(saved, "Photo"), Bitmap).Size)
        Assert.Equal("Beta", CType(Value(saved, "Kind"), Domain.FieldDefinition.IEnumFieldItem).Value)
        Assert.Equal("Two" & vbCrLf & "lines", Value(saved, "Notes"))
        Dim birthdayThisYear As New Date(Date.Today.Year, 3, 4)
        ' Example: for a birth date of 4 March 1990 and today being 1 March of year Y, the
        ' birthday this year is still ahead, so the expected age is Y−1990−1; from 4 March on it
        ' is Y−1990.
        Assert.Equal(Date.Today.Year - 1990 - If(birthdayThisYear > Date.Today, 1, 0), CInt(Value(saved, "Years")))
        ' Only the month and day are checked, because the year of the next anniversary depends on
        ' today's date.
        Assert.Equal((3, 4), (CDate(Value(saved, "NextBirthday")).Month, CDate(Value(saved, "NextBirthday")).Day))
        form.Close()

        ' opened again, the form shows what was stored, the computed fields included
        Dim again As FrmEntityBase = Controller.Manifest.GetNewEntityForm(MainForm, saved)
        ' Passing the stored entity opens the form for editing it instead of for a new entity.
        again.Show()
        Pump()
        Dim reloaded As Dictionary(Of String, Control) = EditControls(again)
        Assert.Equal("Widget", reloaded("Name").Text)
        Assert.Equal(saved.GetId().ToString(), reloaded("Id").Text)
        Assert.Equal(New Date(1990, 3, 4), CType(reloaded("Birthday"), DateTimePicker).Value.Date)
        ' The concat field joins Name, the static "#" and Count; the pattern allows any spaces
        ' around the "#".
        Assert.Matches("^Widget *# *7$", reloaded("Label").Text)
        Assert.Equal(CStr(Value(saved, "Years")), reloaded("Years").Text)
        ' Saving stamps the Modified field, so the reopened form shows a non-empty value.
        Assert.NotEqual("", reloaded("Modified").Text)
    End Sub

    <Fact>
    Public Sub TypedWholeNumberIsSavedAsShown()
        Dim form As FrmEntityBase = ShowNewForm()
        Dim count = CType(EditControls(form)("Count"), NumericUpDown)
        ' The NumericUpDown's edit area is a child TextBox, and typing into it changes Text before
        ' Value is committed.
        Dim typing As TextBox = count.Controls.OfType(Of TextBox)().Single()

        ' typed key by key over the selected number, then saved with the toolbar at once
        typing.Focus()
        typing.SelectAll()
        ' Looping over a string goes through its characters. Setting SelectedText replaces the
        ' selection with one digit at a time, so the first key replaces the selected number and
        ' the later keys are added after it.
        For Each key In "999"
            typing.SelectedText = key
        Next
        ' Clicking a toolbar item does not move focus, so the up-down control never loses focus
        ' before the save. The test checks that the typed number still reaches the stored entity.
        Click(form, "TlbMainSave")

        Assert.Equal("999", count.Text)
        Assert.Equal(999, Value(StoredThings().Single(), "Count"))
    End Sub

    <Fact>
    Public Sub DirtyEntityIsMarkedAndClosingAsksToSave()
        Dim form As FrmEntityBase = ShowNewForm()
        ' The dirty marker is this status item, and its Enabled state shows whether there are
        ' unsaved changes.
        Dim dirtyLabel As ToolStripItem = CType(form.Controls.Find("StaMain", True).Single(), StatusStrip).Items("StaMainIsDirty")
        Dim name = CType(EditControls(form)("Name"), TextBox)
        Assert.False(dirtyLabel.Enabled)

        ' typing marks the form dirty, saving clears it
        name.Text = "First"
        ' Setting Text marks the entity dirty at once, with no pumping needed.
        Assert.True(form.Entity.IsDirty)
        Assert.True(dirtyLabel.Enabled)
        Click(form, "TlbMainSave")
        Assert.False(dirtyLabel.Enabled)
        Assert.False(form.Entity.IsDirty)

        ' closing a dirty form asks; the answer is given in the message box as a user would
        Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation = True
        ' After the save, this edit makes the entity dirty again, and the setting turned on above
        ' makes closing ask first.
        name.Text = "Second"
        ' The timer handler reads this captured variable on each tick, so changing it between the
        ' two closes changes which button gets clicked.
        Dim answer As String = Nothing
        Dim asked As Integer = 0
        ' A WinForms Timer ticks on the UI thread; while Close waits on the modal message box,
        ' that box's message loop keeps delivering ticks, so the handler can click a button inside
        ' it.
        Using answering As New Timer With {.Interval = 100}
            AddHandler answering.Tick, Sub()
                                           For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                               Dim button = open.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text = answer)
                                               ' The box is recognised by its type name and by
                                               ' having a button whose text matches the current
                                               ' answer; Return ensures at most one click per tick.
                                               If open.GetType().Name = "MessageBoxForm" AndAlso button IsNot Nothing Then
                                                   asked += 1
                                                   button.PerformClick()
                                                   Return
                                               End If
                                           Next
                                       End Sub
            answering.Start()

            ' Cancel keeps the form open with its changes
            answer = "Cancel"
            form.Close()
            ' Close returns only after the modal box is dismissed, so the count is already updated
            ' here.
            Assert.Equal(1, asked)
            Assert.False(form.IsDisposed)
            Assert.Equal("Second", name.Text)

            ' Yes saves, then the form closes
            answer = "Yes"
            form.Close()
            Assert.Equal(2, asked)
            ' A form opened with Show is disposed when it closes, so IsDisposed shows that it
            ' really closed.
            Assert.True(form.IsDisposed)
        End Using
        ' There is still a single row, so answering Yes updated the stored entity and did not
        ' insert a second one.
        Assert.Equal("Second", Value(StoredThings().Single(), "Name"))

        ' a clean form closes without asking
        Dim clean As FrmEntityBase = ShowNewForm()
        ' The answering timer is disposed by now, so if a prompt did appear here it would stay
        ' open.
        clean.Close()
        Assert.True(clean.IsDisposed)
    End Sub

    <Fact>
    Public Sub RefreshLeavesANewEntityAndDeleteAsksOnlyToDelete()
        ' With the confirmation turned on, any save-changes prompt would appear and be counted.
        Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation = True
        Dim form As FrmEntityBase = ShowNewForm()
        Dim name = CType(EditControls(form)("Name"), TextBox)
        Dim asked As Integer = 0
        Using answering As New Timer With {.Interval = 100}
            AddHandler answering.Tick, Sub()
                                           ' The handler answers any message box with Yes or OK
                                           ' and counts each one, so asked counts every prompt
                                           ' shown.
                                           Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                           If box Is Nothing Then Return
                                           asked += 1
                                           box.Controls.OfType(Of Button)().First(Function(b) b.Text = "Yes" OrElse b.Text = "OK").PerformClick()
                                       End Sub
            answering.Start()

            ' F5 on a never-saved entity keeps it as typed, with no message
            name.Text = "First"
            ' OnKeyDown is protected, so reflection calls it on the form to deliver F5 to the
            ' form's own key handling, the refresh command.
            GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {New KeyEventArgs(Keys.F5)})
            Pump()
            Assert.Equal(0, asked)
            ' A refresh of a never-saved entity neither reloads nor discards it: it is still new
            ' and no prompt was shown.
            Assert.True(form.Entity.IsNew)

            ' deleting a stored entity with unsaved edits asks only whether to delete
            Click(form, "TlbMainSave")
            name.Text = "Second"
            ' The entity is now stored and dirty; the single count shows that only the delete
            ' confirmation was shown, with no save-changes question first.
            Click(form, "TlbMainDelete")
            Assert.Equal(1, asked)
        End Using
        Assert.Empty(StoredThings())
        ' After deletion the form's entity is not dirty, so closing the form in Dispose raises no
        ' prompt.
        Assert.False(form.Entity.IsDirty)
    End Sub

End Class
