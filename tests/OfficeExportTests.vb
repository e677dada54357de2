Imports System.IO
Imports ClosedXML.Excel
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Wordprocessing
Imports LanviRio.Common
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.ExportExcel
Imports LanviRio.UI.Viewer
Imports Xunit
Imports WordMerge = LanviRio.Domain.ExportWordFieldMerge.ExportWordFieldMerge

''' <summary>
''' The Excel (LanviRio.Export.Excel) and Word field-merge (LanviRio.Export.Word) export plug-ins on the Office stand-in
''' (stubs/Office), run from the Viewer's Filter &gt; Export menu on contacts of the open database:
''' the plug-in's browser runs a stored preset. The workbook Excel is left showing and the letters
''' Word writes are read back with ClosedXML and DocumentFormat.OpenXml.
''' </summary>
Public Class OfficeExportTests
    Inherits ViewerTestBase

    ' Field ids of the Addressbook template.
    Private Const FIRSTNAME As Integer = 3
    Private Const LASTNAME As Integer = 5
    Private Const TITLE As Integer = 7
    Private Const DATEOFBIRTH As Integer = 9
    Private Const PHOTO As Integer = 36
    Private Const COMMENT As Integer = 37

    ''' <summary>
    ''' Looks up a field definition by id in the open database's manifest.
    ''' </summary>
    Private Function Field(id As Integer) As Domain.FieldDefinition.IBaseFieldDefinition
        Return Controller.Manifest.EntityDefinition.FieldIdDict(id)
    End Function

    ''' <summary>The Viewer with two more contacts (Anna with a photo) listed.</summary>
    Private Sub ShowContacts()
        ShowMainWithDatabase()
        Dim manifest = Controller.Manifest
        Dim props = New Domain.FieldDefinition.EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(manifest.EntityType)
        Dim repository = DAL.Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType)
        ' Each tuple is first name, last name, birth date, comment and title. The titles start
        ' with "+" and "-", which a spreadsheet can read as a formula or a number, and the second
        ' comment holds a line break.
        For Each c In {("Bert", "Jones", New Date(1975, 12, 24), "Met at the fair", "+1"),
                       ("Anna", "Smith", New Date(1980, 2, 3), "Two lines:" & vbCrLf & "call after six", "-x")}
            Dim ent As DynamicEntityBase = manifest.GetNewEntity()
            props(FIRSTNAME).PropertyInfo.SetValue(ent, c.Item1)
            props(LASTNAME).PropertyInfo.SetValue(ent, c.Item2)
            props(DATEOFBIRTH).PropertyInfo.SetValue(ent, c.Item3)
            props(COMMENT).PropertyInfo.SetValue(ent, c.Item4)
            props(TITLE).PropertyInfo.SetValue(ent, c.Item5)
            ' Only the second contact gets a 40×20 red bitmap, so exactly one photo is expected in
            ' the workbook and in one letter.
            If c.Item1 = "Anna" Then
                Dim picture As New Bitmap(40, 20)
                Using g = Graphics.FromImage(picture)
                    g.Clear(Global.System.Drawing.Color.Red)
                End Using
                props(PHOTO).PropertyInfo.SetValue(ent, picture)
            End If
            ' The records are saved through the repository, not the UI, so the list has to be
            ' refreshed and awaited before exporting.
            repository.Save(ent)
        Next
        Dim panel = EntityPanel()
        panel.RefreshEntities()
        WaitLoaded(panel)
    End Sub

    ''' <summary>
    ''' Filter &gt; Export &gt; the plug-in: its browser opens, the stored preset is picked and its
    ''' Export button pressed.
    ''' </summary>
    Private Sub ExportFilter(plugin As String, browser As String, preset As String)
        ' The Filter menu's drop-down-opening handler is raised by hand before the Export submenu
        ' is searched for the plug-in item.
        Invoke(main, "MnuMainFilter_DropDownOpening", Nothing, EventArgs.Empty)
        ' The answer is registered before the click because the browser appears during
        ' PerformClick. It picks the preset by its text, which must be unique, and presses Export.
        Answer(Function(f) f.GetType().Name = browser,
               Sub(f)
                   Find(Of ListView)(f, "LstExports").Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = preset).Selected = True
                   CType(GetField(f, "TlbMainExport"), ToolStripItem).PerformClick()
               End Sub)
        ' The plug-in's menu item is found by the type name of its Tag.
        CType(Menu("MnuMainFilterExport"), ToolStripMenuItem).DropDownItems.OfType(Of ToolStripMenuItem)().Single(Function(i) i.Tag IsNot Nothing AndAlso i.Tag.GetType().Name = plugin).PerformClick()
        Pump()
    End Sub

    <Fact>
    Public Sub ExcelPluginShowsTheStoredTableAsAWorkbook()
        ShowContacts()
        ' The table is sorted ascending by first name. The photo column is 10 wide, and the
        ' last-name column gets a custom header.
        Dim table As New ExportExcelEntityTable(Field(FIRSTNAME)) With {.Name = "Contacts", .DynamicColumns = False, .AddHeader = True, .ImageSizeToFitCell = True,
                                                                      .SortOrder = ComponentModel.ListSortDirection.Ascending}
        table.Columns.Add(New ExportExcelEntityTableColumn With {.Field = Field(FIRSTNAME), .Order = 1, .AutoWidth = True})
        table.Columns.Add(New ExportExcelEntityTableColumn With {.Field = Field(LASTNAME), .Order = 2, .CustomHeaderText = "Surname", .AutoWidth = False, .Width = 30})
        table.Columns.Add(New ExportExcelEntityTableColumn With {.Field = Field(DATEOFBIRTH), .Order = 3, .AutoWidth = True})
        table.Columns.Add(New ExportExcelEntityTableColumn With {.Field = Field(PHOTO), .Order = 4, .AutoWidth = False, .Width = 10})
        table.Columns.Add(New ExportExcelEntityTableColumn With {.Field = Field(TITLE), .Order = 5, .AutoWidth = True})
        DAL.Factory.GetExportExcelEntityTableRepositoryInstance(Controller.Manifest).Save(table)

        ' Excel is left showing the workbook: the stand-in saves it into the temp folder's Excel
        ' folder and says so in a message box.
        Dim excelDir As String = Path.Combine(Path.GetTempPath(), "Excel")
        ' Existing workbooks are noted so that the new one is the single file not present before.
        Dim before As New HashSet(Of String)(If(Directory.Exists(excelDir), Directory.GetFiles(excelDir, "*.xlsx"), {}))
        Dim seen As New List(Of String)
        AnswerMessage("OK", seen)
        ExportFilter("ExcelExport", "FrmExcelTableBrowser", "Contacts")
        AssertNoUnexpectedDialog()
        ' Exactly one message box appeared, and its answer recorded "Excel".
        Assert.Equal({"Excel"}, seen)
        Dim written = Assert.Single(Directory.GetFiles(excelDir, "*.xlsx").Where(Function(f) Not before.Contains(f)))

        Try
            Using book As New XLWorkbook(written)
                Dim sheet = book.Worksheet(1)
                ' Row 1 holds the headers; "Surname" replaces the last-name field's name.
                Assert.Equal({Field(FIRSTNAME).Name, "Surname", Field(DATEOFBIRTH).Name}, {1, 2, 3}.Select(Function(c) sheet.Cell(1, c).GetString()))
                ' Sorted by first name.
                Assert.Equal({"Anna", "Smith", "Bert", "Jones"}, {sheet.Cell(2, 1), sheet.Cell(2, 2), sheet.Cell(3, 1), sheet.Cell(3, 2)}.Select(Function(c) c.GetString()))
                Dim born = sheet.Cell(2, 3)
                ' The date may be stored as a DateTime cell or as an OLE Automation serial number;
                ' both must give the same day.
                Assert.Equal(New Date(1980, 2, 3), If(born.DataType = XLDataType.DateTime, born.GetDateTime(), Date.FromOADate(born.GetDouble())))
                ' Titles that Excel would read as a formula or a number stay literal text.
                Assert.Equal({"-x", "+1"}, {sheet.Cell(2, 5), sheet.Cell(3, 5)}.Select(Function(c) c.GetString()))
                ' The quote prefix is what keeps "-x" and "+1" as text.
                Assert.All({sheet.Cell(2, 5), sheet.Cell(3, 5)}, Sub(c) Assert.True(c.Style.IncludeQuotePrefix))
                ' Anna's photo, in her row's photo cell.
                Dim picture = Assert.Single(sheet.Pictures)
                ' Row 2 is the contact with the photo, and column 4 is the photo column (Order 4).
                Assert.Equal(2, picture.TopLeftCell.Address.RowNumber)
                Assert.Equal(4, picture.TopLeftCell.Address.ColumnNumber)
            End Using
        Finally
            ' The workbook is deleted even when an assertion fails.
            File.Delete(written)
        End Try
    End Sub

    <Fact>
    Public Sub WordPluginWritesOneLetterPerContactFromTheStoredTemplate()
        ShowContacts()
        Dim templatePath As String = Path.Combine(TempDir, "letter.docx")
        MakeTemplate(templatePath)
        ' Output goes to a temp folder, and the documents are not opened afterwards.
        Dim merge As New WordMerge With {.Name = "Letter", .TemplatePath = templatePath, .SaveAsType = WordMerge.SaveAsTypeEnum.Docx,
                                         .UseTempPath = True, .OpenAfterExport = False}
        DAL.Factory.GetExportWordFieldMergeRepositoryInstance(Controller.Manifest).Save(merge)

        ExportFilter("FieldMergeExport", "FrmFieldMergeBrowser", "Letter")
        AssertNoUnexpectedDialog()

        ' The letters go into a fresh temp folder of the field merge.
        Dim outDir As String = New DirectoryInfo(Path.Combine(Path.GetTempPath(), "DraroDex8")).GetDirectories("WordFieldMerge-*").
            Where(Function(d) Not d.Name.StartsWith("WordFieldMerge-Images")).OrderBy(Function(d) d.CreationTimeUtc).Last().FullName
        Dim letters = Directory.GetFiles(outDir, "*.docx").Select(AddressOf ReadDocument).ToList()
        ' One letter is written per listed contact.
        Assert.Equal(Contacts().Count, letters.Count)
        Dim anna = letters.Single(Function(l) l.Body.StartsWith("Dear Anna"))
        ' The body text is the concatenation of all Text elements with no separators, so the two
        ' paragraphs run together. The comment's two lines show up without a break, and the photo
        ' adds no text.
        Assert.Equal("Dear Anna, born " & New Date(1980, 2, 3).ToShortDateString() & ".Two lines:call after six", anna.Body)
        ' The header's merge field became the last name.
        Assert.Equal("Smith", anna.Header)
        Assert.Equal(1, anna.Pictures)
        Dim bert = letters.Single(Function(l) l.Body.StartsWith("Dear Bert"))
        Assert.Equal("Dear Bert, born " & New Date(1975, 12, 24).ToShortDateString() & ".Met at the fair", bert.Body)
        Assert.Equal(0, bert.Pictures)
        ' No field code or simple-field instruction is left in any body, so every merge field was
        ' replaced.
        Assert.All(letters, Sub(l) Assert.Equal("", l.Codes))

        ' PDF output fails on the stand-in, so every record is reported as failed; the browser
        ' stays open after a failed export.
        merge = New WordMerge With {.Name = "Pdf letter", .TemplatePath = templatePath, .SaveAsType = WordMerge.SaveAsTypeEnum.Pdf, .UseTempPath = True}
        DAL.Factory.GetExportWordFieldMergeRepositoryInstance(Controller.Manifest).Save(merge)
        Dim results As UI.Components.FrmValidationResults = Nothing
        ' Closes the results form and then the browser that stays open after the failure, so the
        ' export call can return.
        Answer(Of UI.Components.FrmValidationResults)(Sub(f)
                                                          results = f
                                                          f.Close()
                                                          System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Single(Function(b) b.GetType().Name = "FrmFieldMergeBrowser").Close()
                                                      End Sub)
        ExportFilter("FieldMergeExport", "FrmFieldMergeBrowser", "Pdf letter")
        AssertNoUnexpectedDialog()
        ' Two failed rules are expected per contact, and no success rule at all.
        Assert.Equal(Contacts().Count * 2, results.ValidationResult.Rules.OfType(Of ValidationRuleFailed)().Count())
        Assert.Empty(results.ValidationResult.Rules.OfType(Of ValidationRuleSucces)())
    End Sub

    ''' <summary>
    ''' A letter with a complex merge field for the first name and simple ones for the birth date,
    ''' the photo and the comment in the text, and a simple one for the last name in the header.
    ''' </summary>
    Private Shared Sub MakeTemplate(path As String)
        ' The «%Fn%» placeholders use the field ids of the constants above. The first name is a
        ' complex field (begin, code, separate, result and end runs), while the other fields are
        ' simple fields.
        Using doc = WordprocessingDocument.Create(path, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
            Dim main = doc.AddMainDocumentPart()
            Dim header = main.AddNewPart(Of HeaderPart)()
            header.Header = New Header(New Paragraph(New SimpleField(New Run(New Text("«%F5%»"))) With {.Instruction = " MERGEFIELD %F5% "}))
            ' Preserve keeps the leading and trailing spaces of "Dear " and ", born ".
            main.Document = New Document(New Body(
                New Paragraph(
                    New Run(New Text("Dear ") With {.Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve}),
                    New Run(New FieldChar With {.FieldCharType = FieldCharValues.Begin}),
                    New Run(New FieldCode(" MERGEFIELD %F3% \* MERGEFORMAT ") With {.Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve}),
                    New Run(New FieldChar With {.FieldCharType = FieldCharValues.Separate}),
                    New Run(New Text("«%F3%»")),
                    New Run(New FieldChar With {.FieldCharType = FieldCharValues.End}),
                    New Run(New Text(", born ") With {.Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve}),
                    New SimpleField(New Run(New Text("«%F9%»"))) With {.Instruction = " MERGEFIELD %F9% "},
                    New Run(New Text(".")),
                    New SimpleField(New Run(New Text("«%F36%»"))) With {.Instruction = " MERGEFIELD %F36% "}),
                New Paragraph(New SimpleField(New Run(New Text("«%F37%»"))) With {.Instruction = " MERGEFIELD %F37% "}),
                New SectionProperties(New HeaderReference With {.Type = HeaderFooterValues.Default, .Id = main.GetIdOfPart(header)})))
        End Using
    End Sub

    Private Class Letter
        Public Body As String
        Public Header As String
        Public Codes As String
        Public Pictures As Integer
    End Class

    ''' <summary>
    ''' Codes joins the body's FieldCode texts and SimpleField instructions; the header's are not
    ''' read. Pictures counts Drawing elements in the body.
    ''' </summary>
    Private Shared Function ReadDocument(path As String) As Letter
        Using doc = WordprocessingDocument.Open(path, False)
            Dim body = doc.MainDocumentPart.Document.Body
            Return New Letter With {
                .Body = String.Concat(body.Descendants(Of Text)().Select(Function(t) t.Text)),
                .Header = String.Concat(doc.MainDocumentPart.HeaderParts.SelectMany(Function(h) h.Header.Descendants(Of Text)()).Select(Function(t) t.Text)),
                .Pictures = body.Descendants(Of Drawing)().Count(),
                .Codes = String.Concat(body.Descendants(Of FieldCode)().Select(Function(c) c.Text)) & String.Concat(body.Descendants(Of SimpleField)().Select(Function(f) f.Instruction.Value))}
        End Using
    End Function

End Class
