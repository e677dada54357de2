Imports System.Data.SQLite
Imports System.IO
Imports LanviRio.Common
Imports LanviRio.DAL
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Import
Imports LanviRio.Loader.Manifest
Imports LanviRio.UI.Components
Imports LanviRio.UI.Templates
Imports Xunit

''' <summary>
''' The import plug-ins (LanviRio.Import.CSV, LanviRio.Import.Sqlite, LanviRio.Import.APPro7) as the Viewer runs them from
''' Database > Import: LanviRio.Import's ImportPluginsDialog lists the plug-ins, the user picks one, fills its
''' settings dialog, maps the file's columns to fields in the mapping form and starts the import;
''' the entities are then in the open database. The dialogs are worked by a timer on the UI thread,
''' as a user would click them, each on a file the test makes.
''' </summary>
Public Class ImportTests
    Implements IDisposable

    ''' <summary>
    ''' Every test instance gets its own folder under the temp path, because the GUID is written as
    ''' 32 hex digits without separators. Each test can therefore reuse file names such as
    ''' "other.dbx1". Dispose deletes the folder.
    ''' </summary>
    Private ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "LanviRioImportTests_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Holds the open Addressbook database for the whole test. The constructor creates it,
    ''' RunImport hands its Manifest to the import dialog, and the reading helpers query it after
    ''' the import.
    ''' </summary>
    Private ReadOnly Controller As New DatabaseController

    ' Field ids of the Addressbook template.
    Private Const FIRSTNAME As Integer = 3
    Private Const LASTNAME As Integer = 5
    ''' <summary>
    ''' These ids are matched against EntityField.Id in Mapping and against the field Id in
    ''' FieldValue. Both use Single, so an id the template lacks throws instead of silently picking
    ''' another field.
    ''' </summary>
    Private Const DATEOFBIRTH As Integer = 9

    ''' <summary>
    ''' The folder must exist before the database path inside it is used, so it is created first.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(TempDir)
        TestDataDirectory.SetUp()
        ' When the controller raises this with a piece of work, FrmLoading is shown modally for
        ' it. RunImport's timer has no step for FrmLoading, so it leaves that form alone.
        AddHandler Controller.ShowLoadingDialog, Sub(sender, work)
                                                     Using loading As New FrmLoading(work)
                                                         loading.ShowDialog()
                                                     End Using
                                                 End Sub
        ' First throws if no template class has this name, so a renamed template fails the
        ' constructor instead of producing an empty database.
        Dim template As IManifestTemplate = New ManifestTemplateFactory().GetTemplates(False).First(Function(t) t.GetType().Name = "AddressbookManifestTemplate")
        Dim dbPath As String = Path.Combine(TempDir, "contacts.dbx1")
        ' The database file is contacts.dbx1 in the test's folder, reached through the SQLite
        ' connection. The assertion after it makes every test start from a database the controller
        ' reports as valid.
        Controller.CreateDatabase(dbPath, New DAL.SQLite.DatabaseConnection(New DAL.SQLite.DatabaseConnectionInfo(dbPath)), template, Nothing)
        Assert.True(Controller.ValidationResult.Valid)
    End Sub

    ''' <summary>
    ''' Order matters here. The database is closed, pooled SQLite connections are cleared, and
    ''' finalizers are run so any leftover connection objects let go of their files. Only then is
    ''' the folder deleted recursively, since a file still held open would make Directory.Delete
    ''' throw.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Controller.CloseDatabase(True)
        SQLiteConnection.ClearAllPools()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Directory.Delete(TempDir, True)
    End Sub

    <Fact>
    Public Sub CsvImportReportsTheBadValueAndImportsTheRows()
        Dim csvPath As String = Path.Combine(TempDir, "people.csv")
        ' The header row gives the captions "First", "Last" and "Born". Bert's last name is quoted
        ' because it contains the delimiter, and his date is deliberately not a date.
        File.WriteAllText(csvPath, "First;Last;Born" & vbCrLf &
                                   "Anna;Smith;1980-02-03" & vbCrLf &
                                   "Bert;""Jones; jr."";not a date" & vbCrLf &
                                   "Carl;Brown;1975-12-24" & vbCrLf, Text.Encoding.UTF8)
        ' Filled by the mapping step in stage 1 and checked after the dialog chain has ended.
        Dim dateRules As List(Of IValidationRule) = Nothing

        ' Stage 0 maps all three columns. Stage 1 waits for the date check, keeps its rules and
        ' unmaps the date. Stage 2 clicks Import once it is enabled. A step that returns False is
        ' called again on the next 100 ms tick.
        Dim mappingStage As Integer = 0
        Dim result = RunImport("CsvImport",
            New Dictionary(Of String, Func(Of Form, Boolean)) From {
                {"LanviRio.Import.CSV.FrmSettings", Function(frm)
                                                        ' Late returns Object, so these property sets are
                                                        ' late-bound and resolved at run time against the
                                                        ' control's real type.
                                                        Late(frm, "TxtPath").Path = csvPath
                                                        Late(frm, "TxtDelimiter").CharValue = ";"c
                                                        Late(frm, "CmbEncoding").SelectedIndex = 4
                                                        Late(frm, "ChkSkipFirstRow").Checked = False
                                                        ' With the first row used as column names and not
                                                        ' skipped, the mapping combos list the header
                                                        ' captions that Map looks up.
                                                        Late(frm, "ChkUseFirstRowAsColumnNames").Checked = True
                                                        ' The click is posted rather than run here, and
                                                        ' returning True marks the settings form done so the
                                                        ' timer never works it again.
                                                        Click(frm, Late(frm, "BtnOk"))
                                                        Return True
                                                    End Function},
                {"LanviRio.Import.CSV.FrmImport", Function(frm)
                                                      Select Case mappingStage
                                                          Case 0
                                                              Map(frm, FIRSTNAME, "First")
                                                              Map(frm, LASTNAME, "Last")
                                                              Map(frm, DATEOFBIRTH, "Born")
                                                              mappingStage = 1
                                                          Case 1
                                                              ' The date column's validation reports the bad value; the user then
                                                              ' leaves the column out and imports the rest.
                                                              Dim dateMapping = Mapping(frm, DATEOFBIRTH)
                                                              ' Until the check has produced a result, the step
                                                              ' returns False and stays in stage 1, so it is
                                                              ' retried on each tick.
                                                              If dateMapping.ValidationResult Is Nothing Then Return False
                                                              dateRules = dateMapping.ValidationResult.Rules.ToList()
                                                              ' Nothing selects index 0, the None entry, so the
                                                              ' date column is left out of the import.
                                                              Map(frm, DATEOFBIRTH, Nothing)
                                                              mappingStage = 2
                                                          Case 2
                                                              ' True only once the toolbar button was enabled and
                                                              ' its click posted; until then the step keeps being
                                                              ' retried.
                                                              Return ClickWhenEnabled(frm, "TlbMain", "TlbMainImportData")
                                                      End Select
                                                      Return False
                                                  End Function}})

        Assert.Equal(DialogResult.OK, result)
        Assert.NotNull(dateRules)
        ' Exactly one failed rule is expected for three rows, namely Bert's "not a date".
        Dim failed = dateRules.Where(Function(r) TypeOf r Is ValidationRuleFailed).ToList()
        Assert.Single(failed)
        Assert.Contains("not a date", failed(0).MessageLocalized)
        ' All three rows arrive even though Bert's date was bad, because the date column was
        ' unmapped. The quoted "Jones; jr." stays one value.
        Assert.Equal({"Anna Smith", "Bert Jones; jr.", "Carl Brown"}, ImportedNames())
    End Sub

    <Fact>
    Public Sub SqliteImportBringsTheRowsOfATableOfAnotherDatabase()
        Dim otherPath As String = Path.Combine(TempDir, "other.dbx1")
        ' The Using blocks close the connection before the import opens the same file.
        Using connection As New SQLiteConnection("Data Source=" & otherPath)
            connection.Open()
            Using command = connection.CreateCommand()
                ' The extra notes table means the settings step has to pick "people" explicitly.
                ' Emil's NULL birth date checks that an empty value still imports the row.
                command.CommandText = "CREATE TABLE notes (id INTEGER PRIMARY KEY, text TEXT);" &
                                      "CREATE TABLE people (id INTEGER PRIMARY KEY, first TEXT, last TEXT, born TEXT);" &
                                      "INSERT INTO people (first, last, born) VALUES ('Dora', 'Dijk', '1990-07-01'), ('Emil', 'Eng', NULL);"
                command.ExecuteNonQuery()
            End Using
        End Using

        Dim mapped As Boolean = False
        Dim result = RunImport("SqliteImport",
            New Dictionary(Of String, Func(Of Form, Boolean)) From {
                {"LanviRio.Import.Sqlite.FrmSettings", Function(frm)
                                                           Late(frm, "TxtPath").Path = otherPath
                                                           Dim tables As ComboBox = Late(frm, "CmbTable")
                                                           tables.SelectedIndex = tables.Items.IndexOf("people")
                                                           Click(frm, Late(frm, "BtnOk"))
                                                           Return True
                                                       End Function},
                {"LanviRio.Import.FrmImport", Function(frm)
                                                  ' The mapping is made on one tick and the Import
                                                  ' button is tried from the next tick on, which gives
                                                  ' the column checks time to enable it.
                                                  If Not mapped Then
                                                      Map(frm, FIRSTNAME, "first")
                                                      Map(frm, LASTNAME, "last")
                                                      Map(frm, DATEOFBIRTH, "born")
                                                      mapped = True
                                                      Return False
                                                  End If
                                                  Return ClickWhenEnabled(frm, "TlbMain", "TlbMainImportData")
                                              End Function}})

        Assert.Equal(DialogResult.OK, result)
        Assert.Equal({"Dora Dijk", "Emil Eng"}, ImportedNames())
        ' The lowest-ordered imported entity is Dora, whose text '1990-07-01' must arrive as a
        ' Date value.
        Assert.Equal(New Date(1990, 7, 1), FieldValue(ImportedEntities().First(), DATEOFBIRTH))
    End Sub

    <Fact>
    Public Sub ColumnLeftBeforeItsCheckEndsNeitherCountsNorBlocksTheImport()
        ' This name repeats the previous test's file name, which is allowed because each test
        ' instance has its own TempDir.
        Dim otherPath As String = Path.Combine(TempDir, "other.dbx1")
        Using connection As New SQLiteConnection("Data Source=" & otherPath)
            connection.Open()
            Using command = connection.CreateCommand()
                ' A single row whose born value fails a date check, with no id column.
                command.CommandText = "CREATE TABLE people (first TEXT, last TEXT, born TEXT);" &
                                      "INSERT INTO people VALUES ('Dora', 'Dijk', 'not a date');"
                command.ExecuteNonQuery()
            End Using
        End Using

        ' The user picks the bad date column and at once goes back to None, before its check ends.
        Dim deadline As Date = Nothing
        Dim result = RunImport("SqliteImport",
            New Dictionary(Of String, Func(Of Form, Boolean)) From {
                {"LanviRio.Import.Sqlite.FrmSettings", Function(frm)
                                                           Late(frm, "TxtPath").Path = otherPath
                                                           Click(frm, Late(frm, "BtnOk"))
                                                           Return True
                                                       End Function},
                {"LanviRio.Import.FrmImport", Function(frm)
                                                  ' A Date left at Nothing holds its default value, so
                                                  ' it marks that the columns have not been mapped
                                                  ' yet. Mapping "born" and then None within the same
                                                  ' tick leaves that column's check still running.
                                                  If deadline = Nothing Then
                                                      Map(frm, FIRSTNAME, "first")
                                                      Map(frm, LASTNAME, "last")
                                                      Map(frm, DATEOFBIRTH, "born")
                                                      Map(frm, DATEOFBIRTH, Nothing)
                                                      ' The deadline gives the Import button ten seconds
                                                      ' to become enabled after the column was dropped.
                                                      deadline = Now.AddSeconds(10)
                                                      Return False
                                                  End If
                                                  ' The exception is caught by RunImport's timer,
                                                  ' which records it and closes the form. RunImport
                                                  ' then rethrows it inside an AggregateException, so
                                                  ' a button that never enables fails the test instead
                                                  ' of hanging it.
                                                  If Now > deadline Then Throw New TimeoutException("import stayed disabled")
                                                  Return ClickWhenEnabled(frm, "TlbMain", "TlbMainImportData")
                                              End Function}})

        Assert.Equal(DialogResult.OK, result)
        ' Only Dora is expected. RunImport also asserts that no validation-results dialog appeared
        ' for the abandoned date column.
        Assert.Equal({"Dora Dijk"}, ImportedNames())
    End Sub

    <Fact>
    Public Sub Appro7ImportBringsTheContactsOfAnAddressBook()
        Dim aggPath As String = MakeAppro7AddressBook()

        Dim mapped As Boolean = False
        Dim result = RunImport("APPro7Import",
            New Dictionary(Of String, Func(Of Form, Boolean)) From {
                {"LanviRio.Import.APPro7.FrmSettings", Function(frm)
                                                          Late(frm, "TxtPath").Path = aggPath
                                                          ' The first entry of the data choice is used; the
                                                          ' contacts mapped below come from it.
                                                          Late(frm, "CmbDataToImport").SelectedIndex = 0
                                                          Click(frm, Late(frm, "BtnOk"))
                                                          Return True
                                                      End Function},
                {"LanviRio.Import.FrmImport", Function(frm)
                                                  If Not mapped Then
                                                      ' These captions are the column names of the
                                                      ' Contacts table made in MakeAppro7AddressBook.
                                                      Map(frm, FIRSTNAME, "Firstname")
                                                      Map(frm, LASTNAME, "Lastname")
                                                      Map(frm, DATEOFBIRTH, "Birthdate")
                                                      mapped = True
                                                      Return False
                                                  End If
                                                  Return ClickWhenEnabled(frm, "TlbMain", "TlbMainImportData")
                                              End Function}})

        Assert.Equal(DialogResult.OK, result)
        ' The address book's query sorts by last name.
        Assert.Equal({"Jan Jansen", "Piet Pietersen"}, ImportedNames())
        ' Jan's stored value '1980-05-17 00:00:00' must come through as the date alone.
        Assert.Equal(New Date(1980, 5, 17), FieldValue(ImportedEntities().First(), DATEOFBIRTH))
    End Sub

    ''' <summary>
    ''' A small APPro7 address book: user_version 5 and the tables the contacts query reads.
    ''' </summary>
    Private Function MakeAppro7AddressBook() As String
        Dim aggPath As String = Path.Combine(TempDir, "addressbook.agg")
        Using connection As New SQLiteConnection("Data Source=" & aggPath)
            connection.Open()
            Using command = connection.CreateCommand()
                ' Piet is inserted before Jan, so the expected order Jan then Piet does not follow
                ' insertion order. Piet has NULL in every link column while Jan points at address
                ' 1 and email 1, so a contact without linked rows must import too.
                command.CommandText = "
PRAGMA user_version = 5;
CREATE TABLE Contacts (ContactId INTEGER PRIMARY KEY, Firstname TEXT, Middlename TEXT, Lastname TEXT, InitialsManual TEXT, Title TEXT, Nationality TEXT, Birthdate DATETIME, Birthcountry TEXT, Birthplace TEXT, Gender TEXT, Nin TEXT, Phone TEXT, Mobile TEXT, Fax TEXT, Website TEXT, Im TEXT, Comment TEXT, IsFavorite BOOLEAN, BankAccount TEXT, AddressId INTEGER, EmailId INTEGER, PictureId INTEGER, JobId INTEGER);
CREATE TABLE Addresses (AddressId INTEGER PRIMARY KEY, Street TEXT, Number TEXT, Postal TEXT, City TEXT, Region TEXT, Country TEXT, PostOffice TEXT, AdditionalInfo TEXT);
CREATE TABLE Emails (EmailId INTEGER PRIMARY KEY, Email TEXT, Description TEXT);
CREATE TABLE Pictures (PictureId INTEGER PRIMARY KEY, Picture BLOB, Name TEXT, Filename TEXT, Extension TEXT, Width INTEGER, Height INTEGER);
CREATE TABLE Jobs (JobId INTEGER PRIMARY KEY, Title TEXT, Department TEXT, Description TEXT, Phone TEXT, Mobile TEXT, EmailId INTEGER, CompanyId INTEGER);
CREATE TABLE Companies (CompanyId INTEGER PRIMARY KEY, Name TEXT, Branche TEXT, Description TEXT, Phone TEXT, Fax TEXT, Website TEXT, IsFavorite BOOLEAN, Comment TEXT, EmailId INTEGER, AddressId INTEGER);
CREATE TABLE ContactTagMap (ContactId INTEGER, TagId INTEGER);
CREATE TABLE ContactCategoryMap (ContactId INTEGER, CategoryId INTEGER);
INSERT INTO Addresses VALUES (1, 'Dorpsstraat', '1', '1234 AB', 'Utrecht', 'Utrecht', 'nl', NULL, NULL);
INSERT INTO Emails VALUES (1, 'jan@example.org', 'home');
INSERT INTO Contacts VALUES (20, 'Piet', NULL, 'Pietersen', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 0, NULL, NULL, NULL, NULL, NULL);
INSERT INTO Contacts VALUES (10, 'Jan', NULL, 'Jansen', 'J.', NULL, 'nl', '1980-05-17 00:00:00', 'be', 'Antwerpen', 'M', NULL, '030-7654321', NULL, NULL, NULL, NULL, 'first contact', 1, NULL, 1, 1, NULL, NULL);
"
                command.ExecuteNonQuery()
            End Using
        End Using
        Return aggPath
    End Function

#Region "Working the dialogs"

    ''' <summary>
    ''' Database > Import: the plug-in dialog, whose browser gets the plug-in of the given class;
    ''' every later dialog goes to its step (by the form's full type name) until the step is done.
    ''' Any validation-results dialog that comes up is noted and closed.
    ''' </summary>
    Private Function RunImport(pluginClass As String, steps As Dictionary(Of String, Func(Of Form, Boolean))) As DialogResult
        ' Collects the titles of any validation-results dialogs that open, so that shownResults
        ' can be asserted empty once the chain has finished.
        Dim shownResults As New List(Of String)
        ' Returns False while the list does not yet hold an item whose BrowseItem tag is of the
        ' requested plug-in class, so the step is retried on the next tick.
        steps("LanviRio.Plugin.FrmPluginBrowser") = Function(frm)
                                                        Dim list As ListView = Late(frm, "LstTemplates")
                                                        Dim item = list.Items.Cast(Of ListViewItem)().FirstOrDefault(Function(i) CType(i.Tag, LanviRio.UI.ItemBrowser.FrmBaseBrowser.BrowseItem).Tag.GetType().Name = pluginClass)
                                                        If item Is Nothing Then Return False
                                                        item.Selected = True
                                                        Click(frm, Late(frm, "BtnOk"))
                                                        Return True
                                                    End Function
        ' Records the dialog, closes it after the current tick and marks it done, so the flow it
        ' interrupted can go on.
        steps("LanviRio.UI.Components.FrmValidationResults") = Function(frm)
                                                                   shownResults.Add(frm.Text)
                                                                   frm.BeginInvoke(Sub() frm.Close())
                                                                   Return True
                                                               End Function
        ' Form references whose step has finished. The timer skips them even while they stay
        ' visible during closing.
        Dim done As New HashSet(Of Form)
        Dim errors As New List(Of Exception)
        ' A Windows Forms timer ticks on the UI thread, and it also does so inside the message
        ' loop of the modal ShowDialog below, so the steps can drive the dialogs that loop shows.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       ' The last visible form in OpenForms is taken as the dialog
                                       ' now on top, which is normally the one opened most
                                       ' recently.
                                       Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible)
                                       If top Is Nothing OrElse done.Contains(top) Then Return
                                       Dim stepFn As Func(Of Form, Boolean) = Nothing
                                       ' Forms with no step, such as the import dialog itself or
                                       ' FrmLoading, are passed over.
                                       If Not steps.TryGetValue(top.GetType().FullName, stepFn) Then Return
                                       Try
                                           ' On an exception, the error is kept, the form is
                                           ' marked done and it is closed after the tick. The
                                           ' modal chain then unwinds back to ShowDialog instead
                                           ' of waiting forever.
                                           If stepFn(top) Then done.Add(top)
                                       Catch ex As Exception
                                           errors.Add(ex)
                                           done.Add(top)
                                           top.BeginInvoke(Sub() top.Close())
                                       End Try
                                   End Sub
            timer.Start()
            ' This call blocks until the dialog closes; every step runs from timer ticks in the
            ' meantime.
            Dim result = New ImportPluginsDialog(Controller.Manifest).ShowDialog()
            timer.Stop()
            ' Step errors are reported before the check on validation dialogs, since they are the
            ' cause of whatever followed.
            If errors.Any() Then Throw New AggregateException(errors)
            Assert.Empty(shownResults)
            Return result
        End Using
    End Function

    ''' <summary>
    ''' The control of that name nearest to the form (a user control may hold one of the same name).
    ''' </summary>
    Private Shared Function Late(frm As Control, name As String) As Object
        ' A breadth-first search, level by level, returns the shallowest match, taking the first
        ' in Controls order within a level. A TxtPath directly on the form therefore wins over one
        ' inside a user control. The form itself is never compared.
        Dim level As New List(Of Control) From {frm}
        Do While level.Any()
            Dim found = level.SelectMany(Function(c) c.Controls.Cast(Of Control)()).ToList()
            Dim match = found.FirstOrDefault(Function(c) c.Name = name)
            If match IsNot Nothing Then Return match
            level = found
        Loop
        Throw New ArgumentException(name & " not found on " & frm.Name)
    End Function

    ''' <summary>
    ''' Clicks after the current timer tick, so a dialog the click opens runs outside it.
    ''' </summary>
    Private Shared Sub Click(frm As Form, button As Object)
        ' Because button is Object, PerformClick is late-bound and works for both a Button and a
        ' ToolStripItem. BeginInvoke posts it to the form's message queue.
        frm.BeginInvoke(Sub() button.PerformClick())
    End Sub

    Private Shared Function ClickWhenEnabled(frm As Form, toolStrip As String, item As String) As Boolean
        ' First throws if the strip has no item of that name, which fails the step instead of
        ' retrying it.
        Dim button As ToolStripItem = CType(Late(frm, toolStrip), ToolStrip).Items.Cast(Of ToolStripItem)().First(Function(i) i.Name = item)
        ' A disabled item returns False, so the caller's step is retried on a later tick.
        If Not button.Enabled Then Return False
        Click(frm, button)
        Return True
    End Function

    Private Shared Function Mapping(frm As Control, fieldId As Integer) As CntFieldMapping
        ' Single requires exactly one mapping row for the field id anywhere under the form.
        Return AllControls(frm).OfType(Of CntFieldMapping)().Single(Function(m) m.EntityField.Id = fieldId)
    End Function

    ''' <summary>
    ''' Picks the column with the given caption for the field in its mapping row, or None.
    ''' </summary>
    Private Shared Sub Map(frm As Control, fieldId As Integer, column As String)
        ' The search starts from that field's mapping row, so the CmbDatasetField found is the one
        ' of this row.
        Dim columns As ComboBox = Late(Mapping(frm, fieldId), "CmbDatasetField")
        ' Index 0 is None. A caption not in the list gives IndexOf -1, which the assertion below
        ' rejects.
        columns.SelectedIndex = If(column Is Nothing, 0, columns.Items.IndexOf(column))
        Assert.NotEqual(-1, columns.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Yields every descendant depth-first, each child before its own children.
    ''' </summary>
    Private Shared Iterator Function AllControls(root As Control) As IEnumerable(Of Control)
        For Each child As Control In root.Controls
            Yield child
            For Each grandChild In AllControls(child)
                Yield grandChild
            Next
        Next
    End Function

#End Region

#Region "Reading the database"

    ''' <summary>
    ''' The entities the import made, in id order, without the template's sample contact.
    ''' </summary>
    Private Function ImportedEntities() As List(Of DynamicEntityBase)
        Dim manifest As IManifest = Controller.Manifest
        ' Sorting converts field 1 with CInt. Skip(1) drops exactly one entity, so three imported
        ' rows plus the sample contact leave three.
        Return Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType).GetAll(1000).Entities.
            OrderBy(Function(e) CInt(FieldValue(e, 1))).Skip(1).ToList()
    End Function

    Private Function ImportedNames() As String()
        ' CStr turns an empty value into "", so a missing name part still forms a string.
        Return ImportedEntities().Select(Function(e) CStr(FieldValue(e, FIRSTNAME)) & " " & CStr(FieldValue(e, LASTNAME))).ToArray()
    End Function

    Private Function FieldValue(entity As DynamicEntityBase, fieldId As Integer) As Object
        Dim field = Controller.Manifest.EntityDefinition.Fields.Single(Function(f) f.Id = fieldId)
        ' The value is read through a property named after the field. If the entity type has no
        ' such property, GetProperty returns Nothing and the call throws.
        Return entity.GetType().GetProperty(field.Name).GetValue(entity)
    End Function

#End Region

End Class
