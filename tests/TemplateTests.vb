Imports System.Data.SQLite
Imports System.IO
Imports LanviRio.Common
Imports LanviRio.DAL
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.Manifest
Imports LanviRio.UI.Components
Imports LanviRio.UI.Templates
Imports LanviRio.UI.Templates.APPro7
Imports LanviRio.UI.Templates.Simple
Imports LanviRio.UI.Templates.Wizard
Imports Xunit

''' <summary>
''' The new-database templates (LanviRio.UI.Templates.Simple, LanviRio.UI.Templates.APPro7, LanviRio.UI.Templates.Wizard) as the Viewer uses them: the new-database dialog's list
''' (LanviRio.UI.Components' TemplateList over ManifestTemplateFactory), then for each template DatabaseController
''' (LanviRio.Loader.Manifest) creates a real .dbx1 file from its manifest behind the loading dialog, the template's
''' PostDatabaseCreation adds its filters, presets and sample data, and the database is opened
''' again with its fields, startup filter and entities.
''' </summary>
Public Class TemplateTests
    Implements IDisposable

    ''' <summary>
    ''' One folder per test instance; xUnit makes a new instance for every test.
    ''' </summary>
    Private ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "LanviRioTemplateTests_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' One controller per test. CreateAndReopen creates, closes and reopens on it, and Dispose
    ''' closes whatever is still open at the end.
    ''' </summary>
    Private ReadOnly Controller As New DatabaseController

    Public Sub New()
        Directory.CreateDirectory(TempDir)
        ' The data directory setup is shared with the other test class.
        TestDataDirectory.SetUp()
        ' As the Viewer's FrmMain: the work runs behind the modal loading dialog.
        AddHandler Controller.ShowLoadingDialog, Sub(sender, work)
                                                     ' The loading form receives the work. ShowDialog
                                                     ' blocks until that form closes, and its modal
                                                     ' message loop keeps Windows Forms timers and other
                                                     ' forms running meanwhile, which the wizard test
                                                     ' relies on.
                                                     Using loading As New FrmLoading(work)
                                                         loading.ShowDialog()
                                                     End Using
                                                 End Sub
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing, clearing the pools and forcing a collection with finalizers come before the
        ' delete, so that no SQLite object still refers to the files when Directory.Delete runs.
        Controller.CloseDatabase(True)
        SQLiteConnection.ClearAllPools()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Directory.Delete(TempDir, True)
    End Sub

    Private Shared Sub AssertValid(result As ValidationResult)
        ' Each failed rule contributes its message, the object it concerns and the full inner
        ' exception text including the stack trace. A failing template is then explained in the
        ' assertion message.
        Dim failed = result.Rules.OfType(Of ValidationRuleFailed)().Select(Function(r) r.MessageLocalized & " " & r.ObjectLocalized & " " & If(r.InnerException?.ToString(), ""))
        Assert.True(result.Valid, String.Join(Environment.NewLine, failed))
    End Sub

    ''' <summary>
    ''' What the new-database dialog and DatabaseController do with a chosen template: its
    ''' PreDatabaseCreation, the database created with the name typed in the dialog, then the file
    ''' closed and opened again as from the recent-files list.
    ''' </summary>
    Private Function CreateAndReopen(template As IManifestTemplate, fileName As String) As EntityManifest
        Dim pre As New ValidationResult
        ' Checked separately, so that a template failing before creation is reported with its own
        ' rules.
        template.PreDatabaseCreation(pre)
        AssertValid(pre)
        ' The name typed here is compared after the reopen, which shows the stored manifest kept
        ' it.
        Dim info As New ManifestInfo With {.Name = "My " & template.Name, .Description = "made by the tests", .Administrator = "tests"}
        ' IO.Path is spelled out because the local variable path hides the Path class here.
        Dim path As String = IO.Path.Combine(TempDir, fileName)
        Dim connection As New DAL.SQLite.DatabaseConnection(New DAL.SQLite.DatabaseConnectionInfo(path))

        ' This overload takes the path, connection, template and info directly, so the loading
        ' dialog is the only handler this controller needs.
        Controller.CreateDatabase(path, connection, template, info)
        AssertValid(Controller.ValidationResult)
        Assert.True(Controller.IsDatabaseOpen)

        ' Closing and reopening by path shows that the file holds what the template wrote, not
        ' only the in-memory manifest.
        Controller.CloseDatabase(False)
        Controller.OpenDatabase(path)
        AssertValid(Controller.ValidationResult)
        Assert.Equal(info.Name, Controller.Manifest.Info.Name)
        Return Controller.Manifest
    End Function

    Private Shared Function Entities(manifest As IManifest) As List(Of DynamicEntityBase)
        ' 1000 is far above any template's sample count, so every entity comes back.
        Return Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType).GetAll(1000).Entities.ToList()
    End Function

    ''' <summary>
    ''' A field's value, the field found by its database column as the templates find it.
    ''' </summary>
    Private Shared Function Value(manifest As IManifest, entity As DynamicEntityBase, column As String) As Object
        ' Single throws if no field, or more than one, uses the column, so a renamed column fails
        ' loudly.
        Dim field = manifest.EntityDefinition.Fields.Single(Function(f) f.DatabaseColumn = column)
        ' The generated entity type has a property named after the field's Name, so the column
        ' first leads to the field and the field's name then leads to the property.
        Return entity.GetType().GetProperty(field.Name).GetValue(entity)
    End Function

    ''' <summary>
    ''' The "all" filter is the startup filter and shows every entity; the print and export
    ''' presets are there.
    ''' </summary>
    Private Shared Sub AssertDefaults(manifest As IManifest, entityCount As Integer, withEmailExport As Boolean)
        ' Exactly one filter must be marked as the startup filter.
        Dim startup = Factory.GetEntityFilterRepositoryInstance(manifest).GetByIsStartup().ToList()
        Assert.Single(startup)
        ' Its tree node is named after the plural entity name, for example "All Contacts" for the
        ' address book template.
        Assert.Equal(String.Format("All {0}", manifest.EntityDefinition.NamePlural), Factory.GetFilterTreeNodeRepositoryInstance(manifest).GetBy(startup(0).Id).Name)
        ' Running the startup filter returns every entity: the one sample contact, or the three
        ' coins.
        Assert.Equal(entityCount, Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType).GetBy(startup(0), 1000).Entities.Count)
        ' Preset counts: two print reports, and one summary print with a row per field.
        Assert.Equal(2, Factory.GetPrintEntityReportRepositoryInstance(manifest).GetAll().Count)
        Assert.Equal(manifest.EntityDefinition.Fields.Count, Factory.GetPrintEntitySummaryRepositoryInstance(manifest).GetAll().Single().Rows.Count)
        ' One CSV and one Excel table export each; an email export exists only where
        ' withEmailExport asks for it.
        Assert.Single(Factory.GetExportCsvEntityTableRepositoryInstance(manifest).GetAll())
        Assert.Single(Factory.GetExportExcelEntityTableRepositoryInstance(manifest).GetAll())
        Assert.Equal(If(withEmailExport, 1, 0), Factory.GetExportEmailAppRepositoryInstance(manifest).GetAll().Count)
    End Sub

    <Fact>
    Public Sub NewDatabaseDialogListsTheTemplates()
        ' Builds the list control as the new-database dialog does. For each row of its inner table
        ' it returns the type of the template object stored in the row's Tag.
        Dim listed = Function(showBlank As Boolean)
                         Using list As New TemplateList With {.ShowBlankTemplate = showBlank}
                             list.LoadTemplates()
                             ' Found by control name in a recursive search of child controls;
                             ' Single fails if the control is renamed or appears twice.
                             Dim table = CType(list.Controls.Find("LstDatabases", True).Single(), XPTable.Models.Table)
                             Return table.TableModel.Rows.Cast(Of XPTable.Models.Row)().Select(Function(r) r.Tag.GetType()).ToList()
                         End Using
                     End Function

        ' Without the blank template, as the Viewer's dialog shows the list.
        Dim viewer As List(Of Type) = listed(False)
        Assert.Contains(GetType(AddressbookManifestTemplate), viewer)
        Assert.Contains(GetType(TelephonelistManifestTemplate), viewer)
        Assert.Contains(GetType(CoinCollectionManifestTemplate), viewer)
        Assert.Contains(GetType(Appro7ManifestTemplate), viewer)
        Assert.Contains(GetType(WizardManifestTemplate), viewer)
        Assert.DoesNotContain(GetType(BlankManifestTemplate), viewer)

        ' With the blank template, as showBlank True lists it.
        Dim editor As List(Of Type) = listed(True)
        ' Both lists are compared as sorted type names. Showing the blank template therefore adds
        ' exactly that one entry and changes nothing else, whatever the row order.
        Assert.Equal(viewer.Prepend(GetType(BlankManifestTemplate)).Select(Function(t) t.Name).OrderBy(Function(n) n), editor.Select(Function(t) t.Name).OrderBy(Function(n) n))
    End Sub

    <Fact>
    Public Sub BlankMakesAnEmptyDatabase()
        Dim manifest = CreateAndReopen(New BlankManifestTemplate, "blank.dbx1")
        Assert.Equal("Item", manifest.EntityDefinition.Name)
        ' Three fields, with no sample data and no startup filter, set the blank template apart
        ' from the others.
        Assert.Equal(3, manifest.EntityDefinition.Fields.Count)
        Assert.Empty(Entities(manifest))
        Assert.Empty(Factory.GetEntityFilterRepositoryInstance(manifest).GetByIsStartup())
    End Sub

    <Fact>
    Public Sub AddressbookMakesContactsWithASampleContact()
        Dim manifest = CreateAndReopen(New AddressbookManifestTemplate, "addressbook.dbx1")
        Assert.Equal("Contact", manifest.EntityDefinition.Name)
        Assert.Equal("Contacts", manifest.EntityDefinition.NamePlural)
        Assert.Equal("First name", manifest.EntityDefinition.Fields.Single(Function(f) f.DatabaseColumn = "firstname").Name)
        Assert.Equal(manifest.EntityDefinition.Fields.Single(Function(f) f.DatabaseColumn = "fullname"), manifest.EntityDefinition.DisplayNameField)
        ' A single enumeration list, with more than 200 items.
        Assert.True(manifest.EnumLists.Single().Items.Count > 200)
        ' One sample contact, and an email export preset.
        AssertDefaults(manifest, 1, True)

        Dim contact = Entities(manifest).Single()
        Dim first = CStr(Value(manifest, contact, "firstname"))
        Dim last = CStr(Value(manifest, contact, "lastname"))
        Assert.False(String.IsNullOrEmpty(first))
        Assert.False(String.IsNullOrEmpty(CStr(Value(manifest, contact, "email"))))
        Assert.False(String.IsNullOrEmpty(CStr(Value(manifest, contact, "website"))))
        ' The full name starts with the first name and ends with the last name of the same
        ' contact.
        Assert.StartsWith(first, CStr(Value(manifest, contact, "fullname")))
        Assert.EndsWith(last, CStr(Value(manifest, contact, "fullname")))
    End Sub

    <Fact>
    Public Sub TelephonelistMakesContactsWithASampleContact()
        Dim manifest = CreateAndReopen(New TelephonelistManifestTemplate, "telephonelist.dbx1")
        Assert.Equal("Contacts", manifest.EntityDefinition.NamePlural)
        Assert.Contains(manifest.EntityDefinition.Fields, Function(f) f.DatabaseColumn = "phone")
        AssertDefaults(manifest, 1, True)

        Dim contact = Entities(manifest).Single()
        Assert.False(String.IsNullOrEmpty(CStr(Value(manifest, contact, "lastname"))))
        Assert.False(String.IsNullOrEmpty(CStr(Value(manifest, contact, "email"))))
    End Sub

    <Fact>
    Public Sub CoinCollectionMakesThreeSampleCoins()
        Dim manifest = CreateAndReopen(New CoinCollectionManifestTemplate, "coins.dbx1")
        Assert.Equal("Coins", manifest.EntityDefinition.NamePlural)
        AssertDefaults(manifest, 3, False)

        ' Sorted by mintage year so the coins can be indexed as 2011, 2024 and 2025.
        Dim coins = Entities(manifest).OrderBy(Function(c) CInt(Value(manifest, c, "mintageyear"))).ToList()
        Assert.Equal({2011, 2024, 2025}, coins.Select(Function(c) CInt(Value(manifest, c, "mintageyear"))))
        ' The country is an enumeration item whose value equals the resource text for that
        ' country.
        Assert.Equal(Global.My.Resources.CountryListPredifined.nl, CType(Value(manifest, coins(0), "country"), Domain.FieldDefinition.EnumFieldItem).Value)
        Assert.Equal(25.75, CDbl(Value(manifest, coins(0), "diameter")))
        Assert.Equal("Karol Ličko", CStr(Value(manifest, coins(2), "design")))
        ' The second coin carries both photos, and the front photo reads back as a Bitmap.
        Assert.NotNull(Value(manifest, coins(1), "photoback"))
        Assert.NotNull(CType(Value(manifest, coins(1), "photofront"), Bitmap))
        ' The full name joins "2 euro ", the country resource text and the year: for the 2011
        ' coin, "2 euro " & country & " 2011".
        Assert.Equal("2 euro " & Global.My.Resources.CountryListPredifined.nl & " 2011", CStr(Value(manifest, coins(0), "fullname")))
    End Sub

    ''' <summary>
    ''' An APPro7 address book (SQLite, user_version 5) with two contacts, a tag, a category, a
    ''' static group by tag holding a smart group whose criterion picks one last name, and a
    ''' static group by category.
    ''' </summary>
    Private Function MakeAppro7AddressBook() As String
        ' Placed in TempDir, so it is deleted with the rest.
        Dim path As String = IO.Path.Combine(TempDir, "addressbook.agg")
        Using connection As New SQLiteConnection("Data Source=" & path)
            connection.Open()
            Using command = connection.CreateCommand()
                ' Two contacts, with ids 10 and 20. Contact 10 references address 1, email 1 and
                ' job 1 (whose company is 1), carries tag 1 and has the favourite flag set.
                ' Contact 20 has only names and category 1. Group 2 has ParentId 1, group 1 maps
                ' to tag 1 and group 3 to category 1, and group 2's criterion on Lastname holds
                ' the value Jansen.
                command.CommandText = "
PRAGMA user_version = 5;
CREATE TABLE Contacts (ContactId INTEGER PRIMARY KEY, Firstname TEXT, Middlename TEXT, Lastname TEXT, InitialsManual TEXT, Title TEXT, Nationality TEXT, Birthdate DATETIME, Birthcountry TEXT, Birthplace TEXT, Gender TEXT, Nin TEXT, Phone TEXT, Mobile TEXT, Fax TEXT, Website TEXT, Im TEXT, Comment TEXT, IsFavorite BOOLEAN, BankAccount TEXT, AddressId INTEGER, EmailId INTEGER, PictureId INTEGER, JobId INTEGER);
CREATE TABLE Addresses (AddressId INTEGER PRIMARY KEY, Street TEXT, Number TEXT, Postal TEXT, City TEXT, Region TEXT, Country TEXT, PostOffice TEXT, AdditionalInfo TEXT);
CREATE TABLE Emails (EmailId INTEGER PRIMARY KEY, Email TEXT, Description TEXT);
CREATE TABLE Pictures (PictureId INTEGER PRIMARY KEY, Picture BLOB, Name TEXT, Filename TEXT, Extension TEXT, Width INTEGER, Height INTEGER);
CREATE TABLE Jobs (JobId INTEGER PRIMARY KEY, Title TEXT, Department TEXT, Description TEXT, Phone TEXT, Mobile TEXT, EmailId INTEGER, CompanyId INTEGER);
CREATE TABLE Companies (CompanyId INTEGER PRIMARY KEY, Name TEXT, Branche TEXT, Description TEXT, Phone TEXT, Fax TEXT, Website TEXT, IsFavorite BOOLEAN, Comment TEXT, EmailId INTEGER, AddressId INTEGER);
CREATE TABLE Tags (TagId INTEGER PRIMARY KEY, Name TEXT);
CREATE TABLE Categories (CategoryId INTEGER PRIMARY KEY, Name TEXT);
CREATE TABLE ContactTagMap (ContactId INTEGER, TagId INTEGER);
CREATE TABLE ContactCategoryMap (ContactId INTEGER, CategoryId INTEGER);
CREATE TABLE Groups (GroupId INTEGER PRIMARY KEY, Name TEXT, Description TEXT, ParentId INTEGER, Type INTEGER);
CREATE TABLE GroupTagMap (GroupId INTEGER, TagId INTEGER);
CREATE TABLE GroupCategoryMap (GroupId INTEGER, CategoryId INTEGER);
CREATE TABLE Criteria (CriteriaId INTEGER PRIMARY KEY, GroupId INTEGER, Type INTEGER, Field TEXT, Operator INTEGER);
CREATE TABLE CriteriaValues (CriteriaId INTEGER, Value TEXT);
INSERT INTO Addresses VALUES (1, 'Dorpsstraat', '1', '1234 AB', 'Utrecht', 'Utrecht', 'nl', NULL, NULL);
INSERT INTO Emails VALUES (1, 'jan@example.org', 'home');
INSERT INTO Companies VALUES (1, 'Acme', 'Tools', NULL, NULL, NULL, NULL, 0, NULL, NULL, NULL);
INSERT INTO Jobs VALUES (1, 'Engineer', 'R&D', NULL, '030-1234567', NULL, NULL, 1);
INSERT INTO Contacts VALUES (10, 'Jan', NULL, 'Jansen', 'J.', NULL, 'nl', '1980-05-17 00:00:00', 'be', 'Antwerpen', 'M', NULL, '030-7654321', NULL, NULL, NULL, NULL, 'first contact', 1, NULL, 1, 1, NULL, 1);
INSERT INTO Contacts VALUES (20, 'Piet', NULL, 'Pietersen', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 0, NULL, NULL, NULL, NULL, NULL);
INSERT INTO Tags VALUES (1, 'Friend');
INSERT INTO Categories VALUES (1, 'Private');
INSERT INTO ContactTagMap VALUES (10, 1);
INSERT INTO ContactCategoryMap VALUES (20, 1);
INSERT INTO Groups VALUES (1, 'Friends', 'people I know', NULL, 2);
INSERT INTO Groups VALUES (2, 'The Jansens', NULL, 1, 1);
INSERT INTO Groups VALUES (3, 'Private people', NULL, NULL, 2);
INSERT INTO GroupTagMap VALUES (1, 1);
INSERT INTO GroupCategoryMap VALUES (3, 1);
INSERT INTO Criteria VALUES (1, 2, 0, 'Lastname', 0);
INSERT INTO CriteriaValues VALUES (1, 'Jansen');
"
                ' A single ExecuteNonQuery runs the whole multi-statement script.
                command.ExecuteNonQuery()
            End Using
        End Using
        Return path
    End Function

    <Fact>
    Public Sub Appro7ConvertsAnAddressBookIntoANewDatabase()
        Dim aggPath As String = MakeAppro7AddressBook()
        ' The template is given the address book's path and converts it while the database is
        ' created.
        Dim manifest = CreateAndReopen(New Appro7ManifestTemplate(aggPath), "appro7.dbx1")
        Assert.Equal("Contacts", manifest.EntityDefinition.NamePlural)

        ' the converted contacts take the ids 1, 2 in the address book's name order
        Dim contacts = Entities(manifest)
        Assert.Equal(2, contacts.Count)
        Dim jan = contacts.Single(Function(c) CStr(Value(manifest, c, "lastname")) = "Jansen")
        Dim piet = contacts.Single(Function(c) CStr(Value(manifest, c, "lastname")) = "Pietersen")
        Assert.Equal("Jan", CStr(Value(manifest, jan, "firstname")))
        Assert.Equal(New Date(1980, 5, 17), CDate(Value(manifest, jan, "birthdate")))
        Assert.True(CBool(Value(manifest, jan, "isFavorite")))
        Assert.Equal("jan@example.org", CStr(Value(manifest, jan, "email")))
        ' City, company and department come from the rows that contact 10 references through
        ' AddressId and JobId, and through the job's CompanyId.
        Assert.Equal("Utrecht", CStr(Value(manifest, jan, "addressCity")))
        Assert.Equal("Acme", CStr(Value(manifest, jan, "workCompany")))
        Assert.Equal("R&D", CStr(Value(manifest, jan, "workDepartment")))
        ' Country codes stored in the address book become enumeration items whose values are the
        ' country texts from the resources.
        Assert.Equal(Global.My.Resources.CountryListPredifined.nl, CType(Value(manifest, jan, "nationality"), Domain.FieldDefinition.EnumFieldItem).Value)
        Assert.Equal(Global.My.Resources.CountryListPredifined.be, CType(Value(manifest, jan, "birthcountry"), Domain.FieldDefinition.EnumFieldItem).Value)
        ' A tag stays a tag. Contact 20's category also arrives as a tag carrying the category's
        ' name.
        Assert.Equal({"Friend"}, jan.Tags.Select(Function(t) t.Name))
        Assert.Equal({"Private"}, piet.Tags.Select(Function(t) t.Name))

        ' the groups became filter nodes, the smart one under the static one, and its criterion
        ' selects the Jansens
        Dim nodes = Factory.GetFilterTreeNodeRepositoryInstance(manifest).GetAll().ToList()
        Dim friends = nodes.Single(Function(n) n.Name = "Friends")
        Dim jansens = nodes.Single(Function(n) n.Name = "The Jansens")
        Dim privatePeople = nodes.Single(Function(n) n.Name = "Private people")
        ' The ParentId link between groups 2 and 1 becomes the parent link of the filter nodes.
        Assert.Equal(friends.Id, jansens.ParentId)
        Dim repository = Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType)
        Dim filters = Factory.GetEntityFilterRepositoryInstance(manifest)
        ' The criterion's single value selects contact 10 and nothing else.
        Assert.Equal({"Jansen"}, repository.GetBy(filters.GetBy(jansens.Id), 1000).Entities.Select(Function(c) CStr(Value(manifest, c, "lastname"))))
        ' the static groups hold the contacts with their tag or category
        Assert.Equal({"Jansen"}, repository.GetBy(filters.GetBy(friends.Id), 1000).Entities.Select(Function(c) CStr(Value(manifest, c, "lastname"))))
        ' The category-based group holds contact 20, whose category was converted to a tag.
        Assert.Equal({"Pietersen"}, repository.GetBy(filters.GetBy(privatePeople.Id), 1000).Entities.Select(Function(c) CStr(Value(manifest, c, "lastname"))))
    End Sub

    ''' <summary>
    ''' The new-database wizard as a user goes through it: in the fields grid (which starts with the
    ''' blank template's Name field) a number and an enumeration field are added, then Next through
    ''' the entity, enumerations, fields, default columns and summary steps, and Finish.
    ''' </summary>
    <Fact>
    Public Sub WizardMakesADatabaseFromTheEnteredFields()
        ' Counts the timer ticks that found the wizard, and decides the next simulated user
        ' action; 99 forces the cancel branch.
        Dim stage As Integer = 0
        ' The Windows Forms timer ticks on the UI thread inside the message loop of whichever
        ' modal form is showing. It can therefore act on the wizard while CreateAndReopen is
        ' blocked.
        Dim user As New Timer With {.Interval = 200}
        AddHandler user.Tick, Sub()
                                  Dim open = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
                                  Dim wizard = open.FirstOrDefault(Function(f) f.GetType().Name = "FrmWizard")
                                  ' Until the wizard appears, and after it has closed, ticks do
                                  ' nothing and stage does not advance.
                                  If wizard Is Nothing Then Return
                                  ' a message or the validation results over the wizard: close it, then give up
                                  For Each other In open.Where(Function(f) f IsNot wizard)
                                      other.Close()
                                      ' Setting 99 sends every later tick to the Cancel branch.
                                      ' The test then ends with failed assertions instead of
                                      ' waiting forever on the wizard.
                                      stage = 99
                                  Next
                                  Dim button = Function(name As String) CType(wizard.Controls.Find(name, True).Single(), Button)
                                  If stage = 0 Then
                                      ' Stage 0: the grid already holds the Name row. The two
                                      ' added rows give a name and the localized type text, as a
                                      ' user would type and pick them.
                                      Dim grid = CType(wizard.Controls.Find("DgvFields", True).Single(), DataGridView)
                                      Dim types = LanviRio.UI.Editor.CntNewField.GetFieldTypes()
                                      grid.Rows.Add("Pages", types(GetType(LanviRio.UI.Editor.FieldDefinition.IntegerFieldDefinitionEditor)).LocalizedFieldName)
                                      grid.Rows.Add("Genre", types(GetType(LanviRio.UI.Editor.FieldDefinition.EnumFieldDefinitionEditor)).LocalizedFieldName)
                                  ElseIf stage <= 6 Then
                                      button("BtnNext").PerformClick()
                                  Else
                                      ' Reached only if the wizard is still open after those
                                      ' clicks or a stray form was closed; Cancel closes it so the
                                      ' test does not hang.
                                      button("BtnCancel").PerformClick()
                                  End If
                                  stage += 1
                              End Sub
        ' Started before CreateAndReopen, which blocks while the wizard is shown.
        user.Start()
        Dim manifest As EntityManifest
        Try
            manifest = CreateAndReopen(New WizardManifestTemplate, "wizard.dbx1")
        Finally
            ' Disposed in Finally so no tick acts on later forms, even when creation throws.
            user.Dispose()
        End Try

        Dim field = Function(name As String) manifest.EntityDefinition.Fields.Single(Function(f) f.Name = name)
        Assert.IsType(Of Domain.FieldDefinition.StringFieldDefinition)(field("Name"))
        Assert.IsType(Of Domain.FieldDefinition.IntegerFieldDefinition)(field("Pages"))
        Dim genre = Assert.IsType(Of Domain.FieldDefinition.EnumFieldDefinition)(field("Genre"))
        ' The enumeration field gets its own list, named after the field, with one item.
        Assert.Equal("Genre", genre.EnumList.Name)
        Assert.Single(genre.EnumList.Items)
        ' Name, Pages and Genre plus two more fields make five; the default columns below name
        ' four of them.
        Assert.Equal(5, manifest.EntityDefinition.Fields.Count)
        ' Name, the field the grid started with, stays the display field.
        Assert.Equal(field("Name"), manifest.EntityDefinition.DisplayNameField)
        Assert.Equal({"Name", "Modified", "Pages", "Genre"}, manifest.EntityDefinition.DefaultColumnsEntityTable.Columns.Select(Function(c) c.Field.Name))
        Assert.NotEmpty(manifest.MainFormToolbarItems)

        ' the defaults and the one empty sample entity
        AssertDefaults(manifest, 1, True)
        Dim entity = Entities(manifest).Single()
        ' The one sample entity holds the list's default item in its Genre property.
        Assert.Equal(genre.DefaultValue.Value, CType(entity.GetType().GetProperty("Genre").GetValue(entity), Domain.FieldDefinition.EnumFieldItem).Value)
    End Sub

    ''' <summary>
    ''' The wizard's fields grid checks the names only: a type cell is left freely even when another
    ''' field is called like that type, and a name cleared to nothing is refused (the cell stays).
    ''' </summary>
    <Fact>
    Public Sub WizardFieldsGridChecksTheNames()
        ' The localized type names are the texts the grid's type column shows, so they are used as
        ' cell values.
        Dim types = LanviRio.UI.Editor.CntNewField.GetFieldTypes()
        Dim dateType = types(GetType(LanviRio.UI.Editor.FieldDefinition.DateFieldDefinitionEditor)).LocalizedFieldName
        Dim textType = types(GetType(LanviRio.UI.Editor.FieldDefinition.StringFieldDefinitionEditor)).LocalizedFieldName
        ' A shown form gives the control its window handles, which the grid needs for editing and
        ' for moving the current cell.
        Using form As New Form, fields As New CntEnterFields
            form.Controls.Add(fields)
            form.Show()
            Dim grid = CType(fields.Controls.Find("DgvFields", True).Single(), DataGridView)
            ' Row 0 is named with the date type's text and typed as text; row 1 is a date field
            ' called Born.
            grid.Rows.Add(dateType, textType)
            grid.Rows.Add("Born", dateType)
            ' Row 1's type cell is edited and then left for row 0. The move succeeds even though
            ' row 0's name equals a type's text, so type cells are not checked against names.
            grid.CurrentCell = grid(1, 1)
            grid.BeginEdit(True)
            grid.CurrentCell = grid(0, 0)
            Assert.Equal(0, grid.CurrentCell.RowIndex)

            grid.CurrentCell = grid(0, 1)
            grid.BeginEdit(True)
            ' Row 1's name is cleared in the editor, then leaving it is tried. The current cell
            ' stays in the name column and the stored value remains "Born".
            grid.EditingControl.Text = String.Empty
            grid.CurrentCell = grid(1, 1)
            Assert.Equal(0, grid.CurrentCell.ColumnIndex)
            Assert.Equal("Born", CStr(grid(0, 1).Value))
        End Using
    End Sub

End Class
