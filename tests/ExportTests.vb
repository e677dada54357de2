Imports System.IO
Imports System.Text
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.Domain.ExportEmailApp
Imports LanviRio.Domain.ExportEmailSmtp
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.Manifest
Imports LanviRio.UI.Templates
Imports Xunit

''' <summary>
''' The export plug-ins as the Viewer's export menus and toolbar run them: a preset is stored
''' through the DAL factory, the plug-in is started with the preset's id on entities of a database
''' made by DatabaseController, and its dialogs are answered as a user would. The CSV file is read
''' back, the mails are read from the SMTP sink, and the mail-app links are read from the opener.
''' </summary>
Public Class ExportTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh instance of this class and so its own folder, database and people.
    ''' </summary>
    Private ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "LanviRioExportTests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Controller As New DatabaseController
    Private ReadOnly Manifest As IManifest
    ''' <summary>
    ''' These are the saved entities, with their ids; the plug-ins get them through an
    ''' EntitiesProvider.
    ''' </summary>
    Private ReadOnly People As New List(Of DynamicEntityBase)

    ''' <summary>
    ''' The tests rely on these field ids: 3 Name, 4 Email, 5 Age and 6 Birthday; Field(id) and the
    ''' property dictionary in the constructor look fields up by id.
    ''' </summary>
    Private Const ManifestXml As String =
        "<?xml version=""1.0"" encoding=""utf-16""?>" &
        "<manifest id=""0b6f0e0c-93a4-4b55-8f0e-2f7f3a1c9d10"" schemeversion=""11"">" &
        "<information allowdatabaseoverwrite=""true""/>" &
        "<entities><entity name=""Person"" nameplural=""Persons"" databasetable=""tbl_persons"" displaynamefieldid=""3"">" &
        "<fieldcategories><category id=""1"" order=""1"" name=""General""/></fieldcategories>" &
        "<fields>" &
        "<idfielddefinition id=""1"" name=""Id"" databasecolumn=""id"" categoryid=""1"" order=""1"" defaultcolumnwidth=""50""/>" &
        "<modifiedfielddefinition id=""2"" name=""Modified"" databasecolumn=""modified"" categoryid=""1"" order=""2"" defaultcolumnwidth=""120""/>" &
        "<stringfielddefinition id=""3"" name=""Name"" databasecolumn=""name"" categoryid=""1"" order=""3"" defaultcolumnwidth=""150"" maxlenght=""100""/>" &
        "<stringfielddefinition id=""4"" name=""Email"" databasecolumn=""email"" categoryid=""1"" order=""4"" defaultcolumnwidth=""150"" maxlenght=""100""/>" &
        "<integerfielddefinition id=""5"" name=""Age"" databasecolumn=""age"" categoryid=""1"" order=""5"" defaultcolumnwidth=""50""/>" &
        "<datefielddefinition id=""6"" name=""Birthday"" databasecolumn=""birthday"" categoryid=""1"" order=""6"" defaultcolumnwidth=""90""/>" &
        "</fields>" &
        "<defaultcolumns sortcolumnindex=""0"" sortorder=""0"" rowheight=""20""><column order=""1"" fieldid=""3"" width=""150""/><column order=""2"" fieldid=""4"" width=""150""/></defaultcolumns>" &
        "</entity></entities>" &
        "</manifest>"

    Public Sub New()
        Directory.CreateDirectory(TempDir)
        TestDataDirectory.SetUp()
        Dim dbPath As String = Path.Combine(TempDir, "people.dbx1")
        ' Here the loading work runs inline on the calling thread, so no loading dialog opens.
        AddHandler Controller.ShowLoadingDialog, Sub(sender, work) work.Invoke()
        Controller.CreateDatabase(dbPath, New DAL.SQLite.DatabaseConnection(New DAL.SQLite.DatabaseConnectionInfo(dbPath)), New TestTemplate("People", ManifestXml), Nothing)
        ' For each rule, the message joins the localized text with the inner exception's message
        ' where a failed rule has one, so a broken setup says why.
        Assert.True(Controller.ValidationResult.Valid, String.Join(Environment.NewLine, Controller.ValidationResult.Rules.Select(Function(r) r.MessageLocalized & If(TypeOf r Is ValidationRuleFailed AndAlso CType(r, ValidationRuleFailed).InnerException IsNot Nothing, ": " & CType(r, ValidationRuleFailed).InnerException.Message, ""))))
        Manifest = Controller.Manifest

        ' The dictionary maps field ids to entity properties, so values are set by manifest id
        ' instead of by property name.
        Dim props = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(Manifest.EntityType)
        Dim repository As IEntityRepository = Factory.GetEntityRepositoryInstance(Manifest, Manifest.EntityType)
        ' The people are stored out of alphabetical order, which lets the sorted CSV output be
        ' checked; the second name holds a double quote and a semicolon to test CSV quoting and
        ' HTML escaping.
        For Each person In {("Carl", "carl@example.com", 50, New Date(1974, 3, 2)),
                            ("Alice ""Al""; Smith", "alice@example.com", 35, New Date(1989, 11, 23)),
                            ("Bert", "bert@example.com", 40, New Date(1984, 7, 9))}
            Dim ent As DynamicEntityBase = Manifest.GetNewEntity()
            props(3).PropertyInfo.SetValue(ent, person.Item1)
            props(4).PropertyInfo.SetValue(ent, person.Item2)
            props(5).PropertyInfo.SetValue(ent, person.Item3)
            props(6).PropertyInfo.SetValue(ent, person.Item4)
            ' Save gives each entity its id before it is kept in People.
            repository.Save(ent)
            People.Add(ent)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Controller.CloseDatabase(True)
        System.Data.SQLite.SQLiteConnection.ClearAllPools()
        ' Clearing the pools and waiting for finalizers releases the SQLite file handles, so the
        ' folder can be deleted.
        GCHelper.CollectAndWaitForPendingFinalizers()
        Directory.Delete(TempDir, True)
    End Sub

    Private Function Field(id As Integer) As IBaseFieldDefinition
        ' An id missing from the manifest throws here instead of returning Nothing.
        Return Manifest.EntityDefinition.FieldIdDict(id)
    End Function

    Private Shared Function AllControls(parent As Control) As IEnumerable(Of Control)
        ' The walk is depth-first with each parent before its children, so it reaches buttons
        ' nested in panels.
        Dim result As New List(Of Control)
        For Each child As Control In parent.Controls
            result.Add(child)
            result.AddRange(AllControls(child))
        Next
        Return result
    End Function

    Private Shared Function ButtonWithText(form As Form, text As String) As Button
        ' The "&" mnemonic markers are removed first, so "&Save" matches "Save"; the first match
        ' wins.
        Return AllControls(form).OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = text)
    End Function

    ''' <summary>
    ''' Runs the action while a timer answers each dialog that opens on the way, once per dialog.
    ''' </summary>
    Private Shared Sub WhileAnswering(action As Action, answer As Func(Of Form, Boolean))
        ' A dialog can still be listed after its button has been clicked, so this set stops the
        ' next tick from answering it a second time. A form the callback returns False for is
        ' checked again on later ticks. The timer ticks while the action's modal dialogs pump
        ' messages, and it is disposed once the action returns.
        Dim answered As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 200}
            AddHandler timer.Tick, Sub()
                                       For Each open As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                           If Not answered.Contains(open) AndAlso open.Visible AndAlso answer(open) Then answered.Add(open)
                                       Next
                                   End Sub
            timer.Start()
            action.Invoke()
        End Using
    End Sub

    <Fact>
    Public Sub CsvPluginWritesTheStoredTableToTheChosenFile()
        ' The delimiter is ";", and fields are enclosed in a double quote when needed. The
        ' expected lines come out in ascending name order, unlike the order of People.
        Dim table As New ExportCsvEntityTable(Field(3)) With {.Name = "People", .AddHeader = True, .Delimiter = ";"c, .EnclosingChar = """"c,
                                                            .SortOrder = ComponentModel.ListSortDirection.Ascending}
        ' Only the Name column gets a custom header; Age and Birthday show their field names.
        table.Columns.Add(New ExportCsvEntityTableColumn With {.Field = Field(3), .CustomHeaderText = "Full name", .Order = 1})
        table.Columns.Add(New ExportCsvEntityTableColumn With {.Field = Field(5), .Order = 2})
        table.Columns.Add(New ExportCsvEntityTableColumn With {.Field = Field(6), .Order = 3})
        Factory.GetExportCsvEntityTableRepositoryInstance(Manifest).Save(table)
        ' Saving through the repository gives the preset an id, which the plug-in uses to load it.
        Assert.True(table.Id > 0)

        ' the save dialog gets the file name, the offer to open the file is declined
        Dim csvPath As String = Path.Combine(TempDir, "people.csv")
        WhileAnswering(Sub() Call New Export.CSV.CsvExport().Export(Manifest, New EntitiesProvider(People), Manifest.EntityDefinition.DefaultColumnsEntityTable, table.Id),
                       Function(form)
                           Dim save As Button = ButtonWithText(form, "Save")
                           If save IsNot Nothing Then
                               ' Only controls of exactly type ComboBox count, not subclasses; the
                               ' last one in the save dialog is taken to be the file name box.
                               AllControls(form).OfType(Of ComboBox)().Last(Function(c) c.GetType() Is GetType(ComboBox)).Text = csvPath
                               save.PerformClick()
                               Return True
                           End If
                           Dim no As Button = ButtonWithText(form, "No")
                           ' A dialog without Save or No returns False and is checked again on a
                           ' later tick.
                           If no IsNot Nothing Then no.PerformClick()
                           Return no IsNot Nothing
                       End Function)

        Dim bytes As Byte() = File.ReadAllBytes(csvPath)
        ' The file starts with the UTF-8 byte order mark.
        Assert.Equal(New Byte() {&HEF, &HBB, &HBF}, bytes.Take(3).ToArray())
        ' StringSplitOptions.None keeps empty entries, so four expected lines mean no newline
        ' follows the last record. Every line ends with the delimiter. The name containing a quote
        ' and a semicolon is enclosed in quotes with its inner quotes doubled. Dates use the
        ' current culture's short date format.
        Dim lines As String() = File.ReadAllText(csvPath, Encoding.UTF8).Split({Environment.NewLine}, StringSplitOptions.None)
        Assert.Equal({"Full name;Age;Birthday;",
                      """Alice """"Al""""; Smith"";35;" & New Date(1989, 11, 23).ToShortDateString() & ";",
                      "Bert;40;" & New Date(1984, 7, 9).ToShortDateString() & ";",
                      "Carl;50;" & New Date(1974, 3, 2).ToShortDateString() & ";"}, lines)
    End Sub

    <Fact>
    Public Sub CsvDesignerDeletingAnEditedTableStartsABlankOne()
        Dim repository = Factory.GetExportCsvEntityTableRepositoryInstance(Manifest)
        Dim table As New ExportCsvEntityTable(Field(3)) With {.Name = "People"}
        repository.Save(table)

        ' the stored table is edited, then deleted (Yes); any question after that is cancelled
        Using designer As New Export.CSV.FrmCsvTableDesigner(Manifest, People, table)
            designer.Show()
            designer.Export.Name = "People, edited"
            ' The delete item is looked up by name across every ToolStrip in the designer, and
            ' Single requires exactly one.
            Dim delete = AllControls(designer).OfType(Of ToolStrip)().SelectMany(Function(s) s.Items.Cast(Of ToolStripItem)()).Single(Function(i) i.Name = "TlbMainDelete")
            WhileAnswering(Sub() delete.PerformClick(),
                           Function(form)
                               ' Each dialog is answered only by the buttons it has: Cancel if
                               ' present, otherwise Yes.
                               Dim answer As Button = If(ButtonWithText(form, "Cancel"), ButtonWithText(form, "Yes"))
                               answer?.PerformClick()
                               Return answer IsNot Nothing
                           End Function)
            ' After the delete, the designer holds a blank new table instead of the deleted one.
            Assert.True(designer.Export.IsNew)
        End Using
        ' GetBy returns Nothing, so the stored row is gone even though the edited table was never
        ' saved.
        Assert.Null(repository.GetBy(table.Id))
    End Sub

    <Fact>
    Public Sub CsvDesignerCtrlDeleteAnsweredNoKeepsTheSelectedColumn()
        Dim table As New ExportCsvEntityTable(Field(3)) With {.Name = "People"}
        table.Columns.Add(New ExportCsvEntityTableColumn With {.Field = Field(3), .Order = 1})
        table.Columns.Add(New ExportCsvEntityTableColumn With {.Field = Field(4), .Order = 2})
        Factory.GetExportCsvEntityTableRepositoryInstance(Manifest).Save(table)

        Using designer As New Export.CSV.FrmCsvTableDesigner(Manifest, People, table)
            designer.Show()
            Dim list = AllControls(designer).OfType(Of ListView)().Single(Function(l) l.Name = "LstColumns")
            ' Selecting the first column gives Ctrl+Delete a target.
            list.Items(0).Selected = True
            ' a key in the list reaches the form first (KeyPreview), then the list unless handled
            Dim key As New KeyEventArgs(Keys.Control Or Keys.Delete)
            ' OnKeyDown is protected, so reflection calls it, first on the form and then on the
            ' list.
            Dim onKeyDown = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            WhileAnswering(Sub() onKeyDown.Invoke(designer, {key}),
                           Function(form)
                               Dim no As Button = ButtonWithText(form, "No")
                               no?.PerformClick()
                               Return no IsNot Nothing
                           End Function)
            ' The list gets the key only when the form left it unhandled, the same order
            ' KeyPreview gives a real key press.
            If Not key.Handled Then onKeyDown.Invoke(list, {key})
            ' Answering No leaves both columns in place.
            Assert.Equal(2, designer.Export.Columns.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SmtpPluginSendsOneMailPerEntityToTheServer()
        ' The port comes from the environment, with 2525 as the default.
        Dim port As Integer = CInt(If(Environment.GetEnvironmentVariable("LANVIRIO_SMTP_PORT"), "2525"))
        Dim sinkDir As String = Environment.GetEnvironmentVariable("LANVIRIO_SMTP_SINK_DIR")
        Assert.False(String.IsNullOrEmpty(sinkDir), "LANVIRIO_SMTP_SINK_DIR: the SMTP sink .ci/test starts is not running")
        Directory.CreateDirectory(sinkDir)

        Dim htmlPath As String = Path.Combine(TempDir, "body.html")
        ' FormatPlaceholder gives the token the loader replaces with a field's value, here fields
        ' 3 and 5, in both the HTML and the plain-text template.
        File.WriteAllText(htmlPath, "<p>Dear " & Export.SMTP.EntityToSmtpEmailLoader.FormatPlaceholder(3) & ", you are " & Export.SMTP.EntityToSmtpEmailLoader.FormatPlaceholder(5) & ".</p>")
        Dim textPath As String = Path.Combine(TempDir, "body.txt")
        File.WriteAllText(textPath, "Dear " & Export.SMTP.EntityToSmtpEmailLoader.FormatPlaceholder(3) & ", you are " & Export.SMTP.EntityToSmtpEmailLoader.FormatPlaceholder(5) & ".")
        ' The GUID in the subject picks out this run's mails, since the sink folder may hold
        ' others.
        Dim subject As String = "Greetings " & Guid.NewGuid().ToString("N")
        ' The recipient address comes from field 4 and the display name from field 3. The
        ' connection is plain SMTP without SSL, and the password is not stored in the preset; it
        ' is typed into the prompt.
        Dim preset As New ExportEmailSmtp(Field(4)) With {
            .Name = "Greetings", .Subject = subject, .HtmlBodyTemplatePath = htmlPath, .TextBodyTemplatePath = textPath,
            .FromDisplayName = "The tester", .FromEmailAddress = "tester@example.com",
            .ToDisplayName = Field(3), .ToEmailAddressField = Field(4), .ToMailToType = ExportEmailSmtp.EmailAddressTypeEnum.ToEmail,
            .SmtpServerAddress = "127.0.0.1", .SmtpServerPort = port, .SmtpUseSsl = False, .SmtpUsername = "tester"}
        Factory.GetExportEmailSmtpRepositoryInstance(Manifest).Save(preset)
        Assert.True(preset.Id > 0)

        ' the credentials prompt gets the password, the results dialog is read and closed
        Dim results As String = Nothing
        WhileAnswering(Sub() Call New Export.SMTP.SmtpExport().Export(Manifest, New EntitiesProvider(People), Manifest.EntityDefinition.DefaultColumnsEntityTable, preset.Id),
                       Function(form)
                           If TypeOf form Is Export.SMTP.FrmSendSmtpEmailsPrompt Then
                               ' The credentials prompt is recognised by its type, and its
                               ' password box by name.
                               AllControls(form).OfType(Of TextBox)().Single(Function(t) t.Name = "TxtPassword").Text = "secret"
                               ButtonWithText(form, "OK").PerformClick()
                               Return True
                           End If
                           If TypeOf form Is UI.Components.FrmValidationResults Then
                               ' The results text is kept only as the failure message for the
                               ' count check below.
                               results = String.Join(Environment.NewLine, CType(form, UI.Components.FrmValidationResults).ValidationResult.Rules.Select(Function(r) r.MessageLocalized & If(TypeOf r Is ValidationRuleFailed AndAlso CType(r, ValidationRuleFailed).InnerException IsNot Nothing, ": " & CType(r, ValidationRuleFailed).InnerException.Message, "")))
                               form.Close()
                               Return True
                           End If
                           ' Any other form is left alone and checked again on later ticks.
                           Return False
                       End Function)

        ' Each stored .eml file is parsed with MimeKit, and only mails with this run's subject are
        ' kept.
        Dim mails = Directory.GetFiles(sinkDir, "*.eml").Select(Function(f) MimeKit.MimeMessage.Load(f)).Where(Function(m) m.Subject = subject).ToList()
        ' One mail per entity makes three.
        Assert.True(mails.Count = 3, results)
        Dim carl = mails.Single(Function(m) m.To.Mailboxes.Single().Address = "carl@example.com")
        Assert.Equal("Carl", carl.To.Mailboxes.Single().Name)
        Assert.Equal("tester@example.com", carl.From.Mailboxes.Single().Address)
        ' The placeholders were replaced with the person's name and age.
        Assert.Contains("<p>Dear Carl, you are 50.</p>", carl.HtmlBody)
        Assert.Contains("Dear Carl, you are 50.", carl.TextBody)
        Dim alice = mails.Single(Function(m) m.To.Mailboxes.Single().Address = "alice@example.com")
        ' In the HTML body the double quotes become &quot; while the semicolon stays as it is.
        Assert.Contains("Dear Alice &quot;Al&quot;; Smith, you are 35.", alice.HtmlBody)
    End Sub

    <Fact>
    Public Sub MailAppPluginOpensOneMessagePerGroupOfAddresses()
        ' With two addresses per message, the three people give two messages: the first two
        ' addresses, then the last one. The subject's space and "&" show the percent-encoding in
        ' the links.
        Dim preset As New ExportEmailApp(Field(4)) With {.Name = "Invitation", .MailToType = 0, .AddressType = ExportEmailApp.EmailAddressTypeEnum.To_,
                                                        .Subject = "Party & fun", .Body = "See you", .AddressesPerEmail = 2}
        Factory.GetExportEmailAppRepositoryInstance(Manifest).Save(preset)
        Assert.True(preset.Id > 0)

        ' the desktop's opener (xdg-open) writes down what it is asked to open
        Dim links = UiTestBase.Opened(TempDir, Sub() Call New Export.MassEmail.MassMailExport().Export(Manifest, New EntitiesProvider(People), Manifest.EntityDefinition.DefaultColumnsEntityTable, preset.Id), 2)
        ' Sorting by length puts the two-address link first. Its addresses are comma-joined in the
        ' order People holds them, not in alphabetical order.
        Assert.Equal({"mailto:carl@example.com,alice@example.com?subject=Party%20%26%20fun&body=See%20you",
                      "mailto:bert@example.com?subject=Party%20%26%20fun&body=See%20you"}, links.OrderByDescending(Function(l) l.Length).ToArray())
    End Sub

End Class
