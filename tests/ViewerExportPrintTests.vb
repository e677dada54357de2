Imports System.Data.SQLite
Imports System.IO
Imports LanviRio.UI.Viewer
Imports Xunit

''' <summary>
''' The Viewer's printing, export plug-ins and entity actions as a user
''' reaches them from FrmMain: the Filter and Selection menus, the keys, the toolbar and the entity
''' list's context menu, with the plug-ins' browsers and dialogs answered as a user would.
''' </summary>
Public Class ViewerExportPrintTests
    Inherits ViewerTestBase

    ''' <summary>Three contacts with first, last name, city and e-mail; returns their rows by last name.</summary>
    Private Function AddContacts() As Dictionary(Of String, Integer)
        Using connection As New SQLiteConnection("Data Source=" & Controller.Manifest.DatabaseConnection.Path)
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = "INSERT INTO tbl_contacts (firstname, lastname, addressCity, email, modified) VALUES " &
                    "('Anna', 'Berg', 'Oslo', 'anna@example.com', CURRENT_TIMESTAMP), ('Carla', 'Diaz', 'Quito', 'carla@example.com', CURRENT_TIMESTAMP), ('Bert', 'Stone', 'Lyon', 'bert@example.com', CURRENT_TIMESTAMP)"
                command.ExecuteNonQuery()
            End Using
        End Using
        Dim panel = EntityPanel()
        panel.RefreshEntities()
        WaitLoaded(panel)
        Return ListOf(panel).TableModel.Rows.Cast(Of XPTable.Models.Row)().ToDictionary(Function(r) CStr(r.Cells(0).Text), Function(r) r.Index)
    End Function

    ''' <summary>The plug-in item (by type name) of a menu's export or print drop-down, after its parent menu opened.</summary>
    Private Function PluginItem(parent As String, submenu As String, plugin As String) As ToolStripItem
        Dim menuItem = CType(Menu(parent), ToolStripMenuItem)
        menuItem.ShowDropDown()
        Pump()
        menuItem.HideDropDown()
        Return CType(Menu(submenu), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Tag IsNot Nothing AndAlso i.Tag.GetType().Name = plugin)
    End Function

    ''' <summary>The plug-ins (type names) a drop-down lists once it opened.</summary>
    Private Shared Function PluginNames(item As ToolStripDropDownItem) As String()
        item.ShowDropDown()
        Pump()
        item.HideDropDown()
        Return item.DropDownItems.Cast(Of ToolStripItem)().Where(Function(i) i.Tag IsNot Nothing).Select(Function(i) i.Tag.GetType().Name).OrderBy(Function(n) n).ToArray()
    End Function

    ''' <summary>The plug-in browser the keys open: picks the plug-in of that type name.</summary>
    Private Sub AnswerPluginBrowser(plugin As String)
        Answer(Function(f) f.GetType().Name = "FrmPluginBrowser",
               Sub(f)
                   Find(Of ListView)(f, "LstTemplates").Items.Cast(Of ListViewItem)().First(Function(i) CObj(i.Tag).Tag.GetType().Name = plugin).Selected = True
                   Find(Of Button)(f, "BtnOk").PerformClick()
               End Sub)
    End Sub

    ''' <summary>A print plug-in's browser: picks the preset and prints it; the print dialog gets OK.</summary>
    Private Sub AnswerPrintBrowser(browser As String, list As String, preset As String)
        Answer(Function(f) f.GetType().Name = browser,
               Sub(f)
                   Find(Of ListView)(f, list).Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = preset).Selected = True
                   Answer(Function(x) x.GetType().Name = "DialogForm" AndAlso x.Text = "Print", Sub(x) ClickButton(x, "OK"))
                   Dim print = CType(GetField(f, "TlbMainPrint"), ToolStripItem)
                   If TypeOf print Is ToolStripSplitButton Then CType(print, ToolStripSplitButton).PerformButtonClick() Else print.PerformClick()
               End Sub)
    End Sub

    ''' <summary>
    ''' Printing: the Filter and Selection menus' print items and Ctrl+P / Ctrl+Shift+P (through
    ''' the plug-in browser) reach the report, summary and label plug-ins, whose browsers print a
    ''' stored preset through the print dialog to the default (cups-pdf) printer; the toolbar's
    ''' print drop-downs list the three plug-ins.
    ''' </summary>
    <Fact>
    Public Sub PrintFromMenusKeysAndToolbar()
        ' Without a printer Mono's print dialog would not close on OK.
        Assert.True(New Drawing.Printing.PrinterSettings().IsValid, "no printer is installed (.ci/test adds a cups-pdf queue)")
        ShowMainWithDatabase()
        Dim rows = AddContacts()
        Dim manifest = Controller.Manifest
        Dim fields = manifest.EntityDefinition.FieldIdDict
        Dim report As New Domain.PrintEntityReport.PrintEntityReport(fields(5)) With {.Name = "List", .Title = "List", .RowHeight = 24}
        report.Columns.Add(New Domain.PrintEntityReport.PrintEntityReportColumn With {.Field = fields(5), .Order = 1, .Width = 120})
        DAL.Factory.GetPrintEntityReportRepositoryInstance(manifest).Save(report)
        Dim summary As New Domain.PrintEntitySummary.PrintEntitySummary(manifest) With {.Name = "Card", .EntityTitleField = fields(5)}
        summary.Rows.Add(New Domain.PrintEntitySummary.PrintEntitySummaryRow With {.Field = fields(23), .Order = 1, .RowHeight = 30})
        DAL.Factory.GetPrintEntitySummaryRepositoryInstance(manifest).Save(summary)
        Dim catalogue As New Xml.XmlDocument
        catalogue.Load(GetType(LanviRio.Printing.Labels.LabelContentFactory).Assembly.GetManifestResourceStream("LanviRio.Printing.Labels.Avery.XML"))
        Dim sheet = New LanviRio.Printing.Labels.Library.IO.LabelReader().ReadXML("LanviRio.Printing.Labels.Avery.XML", catalogue).LabelSheets.First(Function(s) s.Name.StartsWith("L7160"))
        DAL.Factory.GetPrintEntityLabelsheetRepositoryInstance(manifest).Save(New Domain.PrintEntityLabelsheet.PrintEntityLabelSheet(fields(5)) With {
            .Name = "Envelopes", .LabelSheet = sheet, .CopiesPerLabel = 1, .Text = LanviRio.Printing.Labels.BaseEntityToPlaceholderReplace.FieldToPlaceHolderText(fields(5))})
        Dim pdfDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Directory.CreateDirectory(pdfDir)
        Dim before = Directory.GetFiles(pdfDir).Length

        ' Filter > Print > report; Ctrl+P > summary; Selection > Print > labels; Ctrl+Shift+P > report.
        AnswerPrintBrowser("FrmReportBrowser", "LstReports", "List")
        PluginItem("MnuMainFilter", "MnuMainFilterPrint", "ReportPrinting").PerformClick()
        Pump()
        AnswerPluginBrowser("SummaryPrinting")
        AnswerPrintBrowser("FrmSummaryBrowser", "LstSummary", "Card")
        PressKey(Keys.Control Or Keys.P)
        SelectRows(EntityPanel(), rows("Diaz"))
        For Each toolbar As ToolStripDropDownItem In {ToolbarItem(Of Toolbar.TlbPrintFilterDropDown)(), ToolbarItem(Of Toolbar.TlbPrintSelectionDropDown)()}
            Assert.Equal({"LabelPrinting", "ReportPrinting", "SummaryPrinting"}, PluginNames(toolbar))
        Next
        AnswerPrintBrowser("FrmEntityLabelSheetBrowser", "LstReports", "Envelopes")
        PluginItem("MnuMainSelection", "MnuMainSelectionPrint", "LabelPrinting").PerformClick()
        Pump()
        AnswerPluginBrowser("ReportPrinting")
        AnswerPrintBrowser("FrmReportBrowser", "LstReports", "List")
        PressKey(Keys.Control Or Keys.Shift Or Keys.P)
        AssertNoUnexpectedDialog()

        ' Each print is one job: a PDF file of the cups-pdf queue.
        Dim until = Date.Now.AddSeconds(30)
        While Date.Now < until AndAlso Directory.GetFiles(pdfDir).Length < before + 4
            Threading.Thread.Sleep(200)
        End While
        Assert.True(Directory.GetFiles(pdfDir).Length >= before + 4, "printed PDFs in " & pdfDir)
    End Sub

    ''' <summary>
    ''' The report designer as Filter &gt; Print &gt; Tabular report &gt; New opens it, on two
    ''' contacts: Show preview puts the report's page(s) in the Preview box beside the validation list;
    ''' the print grid takes no room there.
    ''' </summary>
    <Fact>
    Public Sub ReportDesignerPreviewShowsPages()
        ShowMainWithDatabase()
        AddContactsBySql(2)
        EntityPanel().RefreshEntities()
        WaitLoaded(EntityPanel())
        Dim shown As Drawing.Printing.PrintDocument = Nothing, document As Drawing.Printing.PrintDocument = Nothing
        Dim pages = 0, previewWidth = -1, roomLeft = 0
        Answer(Function(f) f.GetType().Name = "FrmReportBrowser",
               Sub(b)
                   Answer(Function(f) f.GetType().Name = "FrmReportDesigner",
                          Sub(d)
                              Dim preview = Find(Of PrintPreviewControl)(d, "CntPrintPreviewControl")
                              document = CType(GetField(d, "CntDataGridViewPrint"), Printing.Reporting.DataGridViewPrint).PrintDocumentReport
                              AddHandler document.PrintPage, Sub() pages += 1
                              ' The printer and paper are read in the background once the designer is shown.
                              Dim paper = CType(GetField(d, "TlbMainPreviewPaper"), ToolStripComboBox), until = Date.Now.AddSeconds(20)
                              While paper.Text = "" AndAlso Date.Now < until
                                  Pump()
                                  Threading.Thread.Sleep(50)
                              End While
                              CType(GetField(d, "TlbMainPreviewShow"), ToolStripItem).PerformClick()
                              Pump()
                              shown = preview.Document
                              previewWidth = preview.Width
                              roomLeft = preview.Parent.DisplayRectangle.Width - Find(Of Control)(d, "CntValidationResultList").Width
                              d.Close()
                          End Sub)
                   CType(GetField(b, "TlbMainNew"), ToolStripItem).PerformClick()
                   b.Close()
               End Sub)
        PluginItem("MnuMainFilter", "MnuMainFilterPrint", "ReportPrinting").PerformClick()
        Pump()
        AssertNoUnexpectedDialog()
        Assert.Same(document, shown)
        Assert.True(pages >= 1, "pages rendered in the preview: " & pages)
        Assert.Equal(roomLeft, previewWidth)
    End Sub

    ''' <summary>
    ''' The five export plug-ins are listed in the Filter and Selection
    ''' menus' export items and the toolbar's export drop-downs; Ctrl+E (plug-in browser) sends the
    ''' stored SMTP preset to every contact of the list (mails read from the sink), Ctrl+Shift+E runs
    ''' the stored mail-app preset for two selected contacts (the mailto: link reaches xdg-open).
    ''' </summary>
    <Fact>
    Public Sub ExportPluginsFromMenusAndKeys()
        ShowMainWithDatabase()
        Dim rows = AddContacts()
        Dim expected = {"CsvExport", "ExcelExport", "FieldMergeExport", "MassMailExport", "SmtpExport"}
        PluginItem("MnuMainFilter", "MnuMainFilterExport", "CsvExport")
        Assert.Equal(expected, PluginNames(CType(Menu("MnuMainFilterExport"), ToolStripMenuItem)))
        SelectRows(EntityPanel(), rows("Berg"), rows("Stone"))
        PluginItem("MnuMainSelection", "MnuMainSelectionExport", "CsvExport")
        Assert.Equal(expected, PluginNames(CType(Menu("MnuMainSelectionExport"), ToolStripMenuItem)))
        Assert.Equal(expected, PluginNames(ToolbarItem(Of Toolbar.TlbExportFilterDropDown)()))
        Assert.Equal(expected, PluginNames(ToolbarItem(Of Toolbar.TlbExportSelectionDropDown)()))

        ' Ctrl+E > SMTP mail: the preset's server is the local sink; the password prompt and the results are answered.
        Dim fields = Controller.Manifest.EntityDefinition.FieldIdDict
        Dim body = Path.Combine(TempDir, "body.txt")
        File.WriteAllText(body, "Dear " & Export.SMTP.EntityToSmtpEmailLoader.FormatPlaceholder(3))
        Dim subject = "Viewer " & Guid.NewGuid().ToString("N")
        DAL.Factory.GetExportEmailSmtpRepositoryInstance(Controller.Manifest).Save(New Domain.ExportEmailSmtp.ExportEmailSmtp(fields(17)) With {
            .Name = "Greetings", .Subject = subject, .TextBodyTemplatePath = body, .FromEmailAddress = "tester@example.com",
            .ToDisplayName = fields(5), .ToEmailAddressField = fields(17), .ToMailToType = Domain.ExportEmailSmtp.ExportEmailSmtp.EmailAddressTypeEnum.ToEmail,
            .SmtpServerAddress = "127.0.0.1", .SmtpServerPort = CInt(If(Environment.GetEnvironmentVariable("LANVIRIO_SMTP_PORT"), "2525")), .SmtpUsername = "tester"})
        AnswerPluginBrowser("SmtpExport")
        AnswerExportBrowser("FrmEmailSmtpBrowser", "LstExports", "Greetings")
        Answer(Of Export.SMTP.FrmSendSmtpEmailsPrompt)(Sub(f)
                                                           Find(Of TextBox)(f, "TxtPassword").Text = "secret"
                                                           Find(Of Button)(f, "BtnOk").PerformClick()
                                                       End Sub)
        Dim results As UI.Components.FrmValidationResults = Nothing
        Answer(Of UI.Components.FrmValidationResults)(Sub(f)
                                                          results = f
                                                          f.Close()
                                                      End Sub)
        PressKey(Keys.Control Or Keys.E)
        Assert.True(results?.ValidationResult.Valid)
        Dim sink = Environment.GetEnvironmentVariable("LANVIRIO_SMTP_SINK_DIR")
        Dim mails = Directory.GetFiles(sink, "*.eml").Select(Function(f) MimeKit.MimeMessage.Load(f)).Where(Function(m) m.Subject = subject).ToList()
        Assert.Equal({"anna@example.com", "bert@example.com", "carla@example.com"}, mails.Select(Function(m) m.To.Mailboxes.Single().Address).Where(Function(a) a.EndsWith("@example.com")).OrderBy(Function(a) a))
        Assert.Contains("Dear Carla", mails.Single(Function(m) m.To.Mailboxes.Single().Name = "Diaz").TextBody)

        ' Ctrl+Shift+E > mail application: the desktop's opener (xdg-open) writes down the link.
        DAL.Factory.GetExportEmailAppRepositoryInstance(Controller.Manifest).Save(New Domain.ExportEmailApp.ExportEmailApp(fields(17)) With {
            .Name = "Invitation", .AddressType = Domain.ExportEmailApp.ExportEmailApp.EmailAddressTypeEnum.To_, .Subject = "Hi", .Body = "See you", .AddressesPerEmail = 5})
        Dim links = Opened(TempDir, Sub()
                                        AnswerPluginBrowser("MassMailExport")
                                        AnswerExportBrowser("FrmEmailAppBrowser", "LstExports", "Invitation")
                                        PressKey(Keys.Control Or Keys.Shift Or Keys.E)
                                    End Sub, 1)
        Assert.Equal({"mailto:anna@example.com,bert@example.com?subject=Hi&body=See%20you"}, links)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>
    ''' Ctrl+E exports the whole filter once its list has loaded, with the contacts beyond the view
    ''' limit that the list leaves out: the CSV browser gets them all.
    ''' </summary>
    <Fact>
    Public Sub ExportFilterBeyondTheViewLimit()
        ShowMainWithDatabase()
        AddContactsBySql(Controller.Manifest.MaximumEntitiesView)
        Dim panel = EntityPanel()
        panel.RefreshEntities()
        WaitLoaded(panel)
        Dim exported = -1
        AnswerPluginBrowser("CsvExport")
        Answer(Of Export.CSV.FrmCsvTableBrowser)(Sub(f)
                                                    exported = f.Entities.Count()
                                                    f.Close()
                                                End Sub)
        PressKey(Keys.Control Or Keys.E)
        Assert.Equal(CInt(Scalar("SELECT COUNT(*) FROM tbl_contacts")), exported)
        AssertNoUnexpectedDialog()
    End Sub

    ''' <summary>An export plug-in's browser: picks the preset and runs it.</summary>
    Private Sub AnswerExportBrowser(browser As String, list As String, preset As String)
        Answer(Function(f) f.GetType().Name = browser,
               Sub(f)
                   Find(Of ListView)(f, list).Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = preset).Selected = True
                   CType(GetField(f, "TlbMainExport"), ToolStripItem).PerformClick()
               End Sub)
    End Sub

    ''' <summary>
    ''' Entity actions: a database whose manifest has an action (a script with the last name
    ''' and a text as its argument, confirmation asked); the entity context menu's action runs it
    ''' for the selected contact, the Selection menu's action and the toolbar's direct action button for
    ''' two selected contacts.
    ''' </summary>
    <Fact>
    Public Sub RunEntityActions()
        ShowMainWithDatabase()
        Dim path = Controller.Manifest.DatabaseConnection.Path
        Dim script = IO.Path.Combine(TempDir, "action.sh")
        Dim output = IO.Path.Combine(TempDir, "action.txt")
        File.WriteAllText(script, "#!/bin/sh" & vbLf & "echo ""$@"" >> '" & output & "'" & vbLf)
        Process.Start("chmod", "+x """ & script & """").WaitForExit()
        Dim action = "<entityactions><entityaction id=""1"" order=""1"" name=""Note"" askconfirmation=""true""><filename>" & script & "</filename>" &
                     "<argument><fieldaction order=""1"" id=""5"" prefix=""["" postfix=""]""/><staticaction order=""2""> from </staticaction><fieldaction order=""3"" id=""23"" prefix="""" postfix=""""/></argument></entityaction></entityactions>"
        ' Stored as the Editor stores a changed manifest: the text and its checksum.
        Dim dropdown = "<actionselectiondropdowntoolbaritemdefinition id=""20"" order=""20"" />"
        Dim manifestText = CStr(Scalar("SELECT Manifest FROM tbl_manifest")).Replace("<entityactions />", action).
            Replace(dropdown, dropdown & "<actionselectiondirecttoolbaritemdefinition id=""21"" order=""21"" actionid=""1"" />")
        Using connection As New SQLiteConnection("Data Source=" & path)
            connection.Open()
            Using command = connection.CreateCommand()
                command.CommandText = "UPDATE tbl_manifest SET Manifest = @text, Checksum = @checksum"
                command.Parameters.AddWithValue("@text", manifestText)
                command.Parameters.AddWithValue("@checksum", Common.Helpers.ChecksumHelper.GetHash(manifestText))
                command.ExecuteNonQuery()
            End Using
        End Using
        Invoke(main, "OpenDatabase", path)
        Pump()
        Dim rows = AddContacts()
        Dim panel = EntityPanel()
        Dim lines = Function(count As Integer)
                        Dim until = Date.Now.AddSeconds(10)
                        While Date.Now < until AndAlso (Not File.Exists(output) OrElse File.ReadAllLines(output).Length < count)
                            Threading.Thread.Sleep(100)
                        End While
                        Return If(File.Exists(output), File.ReadAllLines(output), {})
                    End Function

        SelectRows(panel, rows("Diaz"))
        Invoke(CType(GetField(panel, "CmsEntitySingle"), ContextMenuStrip), "OnOpening", New System.ComponentModel.CancelEventArgs())
        Dim seen As New List(Of String)
        AnswerMessage("Yes", seen)
        CType(GetField(panel, "CmsEntitySingleActions"), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "&Note").PerformClick()
        Pump()
        Assert.Equal({"[Diaz] from Quito"}, lines(1))

        SelectRows(panel, rows("Berg"), rows("Stone"))
        For i = 1 To 2
            AnswerMessage("Yes", seen)
        Next
        Dim selection = CType(Menu("MnuMainSelection"), ToolStripMenuItem)
        selection.ShowDropDown()
        Pump()
        selection.HideDropDown()
        CType(Menu("MnuMainSelectionAction"), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "&Note").PerformClick()
        Pump()
        Assert.Equal({"[Berg] from Oslo", "[Stone] from Lyon"}, lines(3).Skip(1).OrderBy(Function(l) l))

        ' The toolbar's direct action button, for the same two contacts.
        For i = 1 To 2
            AnswerMessage("Yes", seen)
        Next
        ToolbarItem(Of Toolbar.TlbActionSelectionDirect)().PerformClick()
        Pump()
        Assert.Equal({"[Berg] from Oslo", "[Stone] from Lyon"}, lines(5).Skip(3).OrderBy(Function(l) l))
        Assert.Equal(5, seen.Count)
        AssertNoUnexpectedDialog()
    End Sub

End Class
