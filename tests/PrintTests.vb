Imports System.Drawing.Printing
Imports System.IO
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.PrintEntityLabelsheet
Imports LanviRio.Domain.PrintEntityReport
Imports LanviRio.Domain.PrintEntitySummary
Imports LanviRio.Loader.Manifest
Imports LanviRio.Printing.Labels
Imports LanviRio.Printing.Labels.Library.Content
Imports LanviRio.Printing.Labels.Library.IO
Imports LanviRio.Printing.Labels.Library.PrintDocuments
Imports LanviRio.Printing.Reporting
Imports LanviRio.Printing.Summary
Imports LanviRio.UI.Templates
Imports Xunit

''' <summary>
''' The three print plug-ins as the Viewer runs them, over a new Addressbook database with three
''' contacts: each preset is saved and loaded again through the DAL, filled from the entities and
''' printed through its PrintDocument on the system's default printer (the CUPS PDF queue that
''' .ci/test sets up); the pages are drawn into bitmaps and checked. Summary: one page per entity
''' with the entity's values. Report: one row per entity in the preset's sort order. Labels: the
''' template text filled per entity, starting at the chosen label of the sheet.
''' </summary>
Public Class PrintTests
    Implements IDisposable

    ''' <summary>
    ''' Prints into bitmaps at 1/100 inch per pixel, the page unit PrintDocument uses.
    ''' </summary>
    Private Class BitmapPrintController
        Inherits PrintController

        ''' <summary>
        ''' One bitmap is added per started page, in print order, so the tests can check the page
        ''' count with Assert.Single and look for ink on Pages(0).
        ''' </summary>
        Public ReadOnly Pages As New List(Of Bitmap)
        ''' <summary>
        ''' Holds the Graphics of the page now being drawn, from OnStartPage until OnEndPage
        ''' disposes it; only one page is open at a time.
        ''' </summary>
        Private pageGraphics As Graphics

        ''' <summary>
        ''' Because the tests set this controller on the document, Print draws each page onto the
        ''' Graphics returned here instead of sending it to a printer. Page bounds are in 1/100
        ''' inch, so an A4 portrait page gives a bitmap of about 827 by 1169 pixels.
        ''' </summary>
        Public Overrides Function OnStartPage(document As PrintDocument, e As PrintPageEventArgs) As Graphics
            ' For example, a landscape page reported as 827 by 1169 is swapped to 1169 by 827, so
            ' the bitmap is wider than it is high.
            Dim size As Size = e.PageBounds.Size
            ' Mono reports portrait page bounds for a landscape page (its margins are turned).
            If e.PageSettings.Landscape AndAlso size.Width < size.Height Then size = New Size(size.Height, size.Width)
            ' Setting 100 dpi makes one pixel one 1/100 inch, the same unit as the rectangles
            ' InkIn is given.
            Dim page As New Bitmap(size.Width, size.Height)
            page.SetResolution(100, 100)
            Pages.Add(page)
            pageGraphics = Graphics.FromImage(page)
            ' A new bitmap starts as transparent black, whose brightness of 0 InkIn would count as
            ' ink; clearing to white leaves only drawn pixels below 0.5.
            pageGraphics.Clear(Color.White)
            Return pageGraphics
        End Function

        Public Overrides Sub OnEndPage(document As PrintDocument, e As PrintPageEventArgs)
            ' Only the Graphics is released; the bitmap stays in Pages for the checks after Print
            ' returns.
            pageGraphics.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Field ids of the Addressbook template, used as keys into Fields and into the property
    ''' dictionary built in the constructor; Favorite holds a Boolean that prints as "Yes" or "No".
    ''' </summary>
    Private Const FirstName As Integer = 3
    Private Const LastName As Integer = 5
    Private Const City As Integer = 23
    Private Const Favorite As Integer = 13

    ''' <summary>
    ''' xUnit makes a new instance of the class for each test, so each test gets its own folder and
    ''' database.
    ''' </summary>
    Private ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "LanviRioPrintTests_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Controller As New DatabaseController
    Private ReadOnly Manifest As IManifest
    Private ReadOnly Fields As IDictionary(Of Integer, IBaseFieldDefinition)
    ''' <summary>
    ''' Entities are kept in insert order (Carla, Anna, Bert), which differs from the last-name
    ''' order the report and labels must print.
    ''' </summary>
    Private ReadOnly Entities As New List(Of DynamicEntityBase)

    Public Sub New()
        TestDataDirectory.SetUp()
        Directory.CreateDirectory(TempDir)
        Dim dbPath As String = Path.Combine(TempDir, "print.dbx1")
        ' The handler runs the passed work at once on the calling thread instead of showing a
        ' dialog, so CreateDatabase has finished its work when it returns.
        AddHandler Controller.ShowLoadingDialog, Sub(sender As Object, work As Action) work()
        Dim template As IManifestTemplate = New ManifestTemplateFactory().GetTemplates(False).First(Function(t) t.GetType().Name = "AddressbookManifestTemplate")
        Controller.CreateDatabase(dbPath, New DAL.SQLite.DatabaseConnection(New DAL.SQLite.DatabaseConnectionInfo(dbPath)), template, Nothing)
        Assert.True(Controller.ValidationResult.Valid)
        Manifest = Controller.Manifest
        Fields = Manifest.EntityDefinition.FieldIdDict

        ' Maps each field id to the property of the manifest's entity type, so values can be set
        ' and read through a field id by reflection.
        Dim props = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(Manifest.EntityType)
        Dim repository As IEntityRepository = Factory.GetEntityRepositoryInstance(Manifest, Manifest.EntityType)
        ' Carla Diaz comes first and is no favourite, so sorting by last name (Berg, Diaz, Stone)
        ' gives a different order from insertion, and both Boolean values occur.
        For Each person In {("Carla", "Diaz", "Quito", False), ("Anna", "Berg", "Oslo", True), ("Bert", "Stone", "Lyon", True)}
            Dim ent As DynamicEntityBase = Manifest.GetNewEntity()
            props(FirstName).PropertyInfo.SetValue(ent, person.Item1)
            props(LastName).PropertyInfo.SetValue(ent, person.Item2)
            props(City).PropertyInfo.SetValue(ent, person.Item3)
            props(Favorite).PropertyInfo.SetValue(ent, person.Item4)
            repository.Save(ent)
            Entities.Add(ent)
        Next
    End Sub

    ''' <summary>
    ''' SQLite pools are cleared and finalizers are awaited before the delete, so no pooled
    ''' connection still holds the database file open when its folder is removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Controller.CloseDatabase(True)
        Data.SQLite.SQLiteConnection.ClearAllPools()
        GCHelper.CollectAndWaitForPendingFinalizers()
        Directory.Delete(TempDir, True)
    End Sub

    ''' <summary>
    ''' A new PrinterSettings refers to the system's default printer; IsValid is False when there is
    ''' none, and the test stops with that message.
    ''' </summary>
    Private Shared Function DefaultPrinter() As PrinterSettings
        Dim settings As New PrinterSettings
        Assert.True(settings.IsValid, "no printer is installed (.ci/test adds a CUPS PDF queue)")
        Return settings
    End Function

    Private Shared Function A4(settings As PrinterSettings) As PaperSize
        ' First throws if the printer offers no paper whose name starts with "A4".
        Return settings.PaperSizes.Cast(Of PaperSize).First(Function(p) p.PaperName.StartsWith("A4"))
    End Function

    ''' <summary>
    ''' Counts the pixels that are not white inside the rectangle (1/100 inch).
    ''' </summary>
    Private Shared Function InkIn(page As Bitmap, area As Rectangle) As Integer
        Dim ink As Integer = 0
        ' The rectangle is clamped to the bitmap. For example, (300, 125, 400, 28) scans x 300 to
        ' 699 and y 125 to 152, and a pixel counts as ink when its brightness is below 0.5.
        For x As Integer = Math.Max(0, area.Left) To Math.Min(page.Width, area.Right) - 1
            For y As Integer = Math.Max(0, area.Top) To Math.Min(page.Height, area.Bottom) - 1
                If page.GetPixel(x, y).GetBrightness() < 0.5F Then ink += 1
            Next
        Next
        Return ink
    End Function

    <Fact>
    Public Sub SummaryPrintsOnePageWithTheValuesOfEachEntity()
        ' The summary is a portrait preset titled by the last name; its rows follow below.
        Dim summary As New PrintEntitySummary(Manifest) With {.Name = "Card", .EntityTitleField = Fields(LastName), .Landscape = False}
        Dim order As Integer = 1
        For Each id In {FirstName, LastName, City, Favorite}
            ' Orders 1 to 4 follow FirstName, LastName, City, Favorite, and each row is 30 units
            ' high, which sets the row positions checked after printing.
            summary.Rows.Add(New PrintEntitySummaryRow With {.Field = Fields(id), .Order = order, .RowHeight = 30})
            order += 1
        Next
        Dim repository = Factory.GetPrintEntitySummaryRepositoryInstance(Manifest)
        repository.Save(summary)
        ' The preset is read back through the repository, so what is printed is what was stored.
        Dim stored As PrintEntitySummary = repository.GetBy(summary.Id)
        Assert.Equal("Card", stored.Name)
        ' Rows are sorted by Order before the comparison, so the check does not depend on the
        ' order the repository returns them in.
        Assert.Equal({FirstName, LastName, City, Favorite}, stored.Rows.OrderBy(Function(r) r.Order).Select(Function(r) r.Field.Id).ToArray())

        Dim printer As PrinterSettings = DefaultPrinter()
        For Each ent In Entities
            Dim doc As New SummaryPrintDocument(Manifest) With {.Summary = stored, .Entity = ent, .PrinterName = printer.PrinterName, .PaperSize = A4(printer)}
            Dim values = doc.GetEntityToSummaryValueType()
            Assert.Equal(Fields(FirstName).Name, stored.Rows.First().Field.Name)
            ' Favorite is read back from the entity by reflection: "No" for Carla, "Yes" for Anna
            ' and Bert.
            Dim expectedFavorite As String = If(CBool(New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(Manifest.EntityType)(Favorite).PropertyInfo.GetValue(ent)), "Yes", "No")
            Assert.Equal(expectedFavorite, values.GetEntityValue(ent, Fields(Favorite)))
            Dim pages As New BitmapPrintController
            ' Without this controller Print would send the page to the real printer queue.
            doc.PrintController = pages
            doc.Print()
            Assert.Single(pages.Pages)
            Assert.True(doc.ValidationResult.Valid)
            ' The value column of each of the four rows holds text.
            For row As Integer = 0 To 3
                ' Rows 0 to 3 give areas at y 125, 155, 185 and 215, each 28 high, inside the
                ' 30-unit row pitch, and x 300 to 699 for the value column.
                Assert.True(InkIn(pages.Pages(0), New Rectangle(300, 125 + row * 30, 400, 28)) > 0, "row " & row & " has no value")
            Next
        Next
    End Sub

    <Fact>
    Public Sub ReportPrintsOneRowPerEntityInSortOrder()
        ' The report is sorted by the last-name field and laid out in landscape with its columns
        ' sized to fit.
        Dim report As New PrintEntityReport(Fields(LastName)) With {.Name = "Contacts", .Title = "Contacts", .RowHeight = 24, .ColumnsSizeToFit = True, .Landscape = True}
        Dim order As Integer = 1
        For Each id In {FirstName, LastName, City, Favorite}
            report.Columns.Add(New PrintEntityReportColumn With {.Field = Fields(id), .Order = order, .Width = 120})
            order += 1
        Next
        Dim repository = Factory.GetPrintEntityReportRepositoryInstance(Manifest)
        repository.Save(report)
        Dim stored As PrintEntityReport = repository.GetBy(report.Id)
        Assert.Equal(LastName, stored.SortField.Id)

        Dim grid As New DataGridViewPrint
        Dim loader As New EntityToPrintEntityReportLoader(Manifest, Manifest.EntityType, stored)
        ' The loader picks the filler type for the entity type; Activator builds it with the
        ' manifest, the grid, the entities and the preset, and LoadEntitiesIntoPrintFormat fills
        ' the grid's rows.
        Dim filler As BaseEntityToPrintEntityReport = Activator.CreateInstance(loader.GetEntityToPrintEntityReportType(), Manifest, grid, Entities, stored)
        filler.LoadEntitiesIntoPrintFormat()
        ' Each row is joined as comma-separated cell values, and the Boolean column appears as
        ' "Yes" or "No".
        Dim rows = grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) String.Join(",", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) c.Value))).ToArray()
        ' The rows come out sorted by last name (Berg, Diaz, Stone), not in the insert order of
        ' Entities.
        Assert.Equal({"Anna,Berg,Oslo,Yes", "Carla,Diaz,Quito,No", "Bert,Stone,Lyon,Yes"}, rows)

        Dim printer As PrinterSettings = DefaultPrinter()
        grid.PrinterName = printer.PrinterName
        grid.PaperSize = A4(printer)
        Dim pages As New BitmapPrintController
        grid.PrintDocumentReport.PrintController = pages
        grid.PrintDocumentReport.Print()
        Assert.Single(pages.Pages)
        Assert.True(grid.ValidationResult.Valid)
        ' Landscape A4: the title row, the header row and three data rows, nothing below them.
        Assert.True(InkIn(pages.Pages(0), New Rectangle(101, 150, 200, 70)) > 0)
        ' The area x 101 to 1000 and y 230 to 629 must be blank, so nothing was drawn beyond the
        ' three data rows.
        Assert.Equal(0, InkIn(pages.Pages(0), New Rectangle(101, 230, 900, 400)))
    End Sub

    <Fact>
    Public Sub LabelSheetPrintsEachEntityFromTheStartLabel()
        ' A sheet of the built-in Avery catalogue, as the label sheet browser offers it.
        Dim catalogue As New Xml.XmlDocument
        ' The catalogue is read from a resource embedded in the assembly that holds
        ' LabelContentFactory.
        catalogue.Load(GetType(LabelContentFactory).Assembly.GetManifestResourceStream("LanviRio.Printing.Labels.Avery.XML"))
        Dim reader As New LabelReader
        ' The first sheet whose name starts with "L7160" is taken; its 21 labels lie in rows of
        ' three, as labelArea below assumes.
        Dim sheet As ILabelSheet = reader.ReadXML("LanviRio.Printing.Labels.Avery.XML", catalogue).LabelSheets.First(Function(s) s.Name.StartsWith("L7160"))
        Assert.True(reader.ValidationResult.Valid)
        Assert.Equal(21, sheet.LabelsPerSheet)

        ' The placeholders come from FieldToPlaceHolderText, so the expected text below does not
        ' depend on the placeholder syntax: first and last name on one line, city on the next.
        Dim preset As New PrintEntityLabelSheet(Fields(LastName)) With {.Name = "Envelopes", .LabelSheet = sheet, .CopiesPerLabel = 1,
            .Text = BaseEntityToPlaceholderReplace.FieldToPlaceHolderText(Fields(FirstName)) & " " & BaseEntityToPlaceholderReplace.FieldToPlaceHolderText(Fields(LastName)) & Environment.NewLine & BaseEntityToPlaceholderReplace.FieldToPlaceHolderText(Fields(City))}
        Dim repository = Factory.GetPrintEntityLabelsheetRepositoryInstance(Manifest)
        repository.Save(preset)
        Dim stored As PrintEntityLabelSheet = repository.GetBy(preset.Id)
        ' Comparing LabelSize checks that the sheet survives the save and load with the preset.
        Assert.Equal(sheet.LabelSize, stored.LabelSheet.LabelSize)

        ' The content follows the preset's last-name sort: Anna Berg, Carla Diaz, Bert Stone.
        Dim texts = New LabelContentFactory(Manifest, Entities, stored).GetLabelContent().Cast(Of TextContent).Select(Function(c) c.Text).ToArray()
        Assert.Equal({"Anna Berg" & Environment.NewLine & "Oslo", "Carla Diaz" & Environment.NewLine & "Quito", "Bert Stone" & Environment.NewLine & "Lyon"}, texts)

        Dim printer As PrinterSettings = DefaultPrinter()
        ' With StartLabelOffset 3, the first entity goes to the third label, which is index 2 of
        ' labelArea.
        Dim doc As New LabelDocument With {.LabelSheet = stored.LabelSheet, .Content = New LabelContentFactory(Manifest, Entities, stored).GetLabelContent(), .StartLabelOffset = 3, .PrinterSettings = printer}
        Dim pages As New BitmapPrintController
        doc.PrintController = pages
        doc.Print()
        Assert.Single(pages.Pages)
        ' Labels 1 and 2 stay empty, labels 3 to 5 carry the three entities, label 6 stays empty.
        Dim labelArea = Function(index As Integer) New Rectangle(sheet.ZeroPointTopLeft.X + (index Mod 3) * (sheet.LabelSize.Width + sheet.LabelColumnSpacing), sheet.ZeroPointTopLeft.Y + (index \ 3) * (sheet.LabelSize.Height + sheet.LabelRowSpacing), sheet.LabelSize.Width, sheet.LabelSize.Height)
        Assert.Equal(0, InkIn(pages.Pages(0), labelArea(0)))
        Assert.Equal(0, InkIn(pages.Pages(0), labelArea(1)))
        For index As Integer = 2 To 4
            Assert.True(InkIn(pages.Pages(0), labelArea(index)) > 0, "label " & (index + 1) & " is empty")
        Next
        Assert.Equal(0, InkIn(pages.Pages(0), labelArea(5)))
    End Sub

    <Fact>
    Public Sub SummaryDesignerDeletesAnEditedSummaryWithoutSavingItAgain()
        ' With the confirmation turned on, the rename below makes the designer's summary unsaved,
        ' so a save prompt would appear if the delete asked for one.
        LanviRio.Settings.Editor.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation = True
        Dim summary As New PrintEntitySummary(Manifest) With {.Name = "Card", .EntityTitleField = Fields(LastName)}
        summary.Rows.Add(New PrintEntitySummaryRow With {.Field = Fields(City), .Order = 1, .RowHeight = 30})
        Dim repository = Factory.GetPrintEntitySummaryRepositoryInstance(Manifest)
        repository.Save(summary)
        Dim asked As Integer = 0
        ' A Forms Timer ticks through the message loop, which a modal message box keeps running,
        ' so the handler can answer the boxes that the delete click opens.
        Using designer As New FrmSummaryDesigner(Manifest, Entities, repository.GetBy(summary.Id)), answering As New Timer With {.Interval = 100}
            AddHandler answering.Tick, Sub()
                                           ' The message box is found among the open forms by its
                                           ' type name; on ticks with no box open the handler does
                                           ' nothing.
                                           Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                           If box Is Nothing Then Return
                                           asked += 1
                                           ' Each box found is counted and answered with Yes or
                                           ' OK, so asked tells how many questions were shown.
                                           box.Controls.OfType(Of Button)().First(Function(b) b.Text = "Yes" OrElse b.Text = "OK").PerformClick()
                                       End Sub
            designer.Show()
            designer.Summary.Name = "Renamed"
            answering.Start()
            ' PerformClick returns only after the modal boxes it opened are closed, so asked is
            ' final on the next line.
            designer.Controls.Find("TlbMain", True).OfType(Of ToolStrip)().First(Function(t) t.Items.ContainsKey("TlbMainDelete")).Items("TlbMainDelete").PerformClick()
            ' Only the delete question: no save prompt for the summary just deleted.
            Assert.Equal(1, asked)
            ' After the delete the designer holds a new, unsaved summary instead of the deleted
            ' one.
            Assert.True(designer.Summary.IsNew)
        End Using
        ' GetBy returns Nothing for the deleted id, so the summary was removed and not saved
        ' again.
        Assert.Null(repository.GetBy(summary.Id))
    End Sub

End Class
