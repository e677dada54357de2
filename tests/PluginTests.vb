Imports System.IO
Imports LanviRio.Export
Imports LanviRio.Import
Imports LanviRio.Loader.Manifest
Imports LanviRio.Plugin
Imports LanviRio.Printing
Imports LanviRio.UI.Templates
Imports Xunit

''' <summary>
''' The export, print and import factories find their plug-ins beside the program the way the
''' Viewer asks for them: over the manifest of a database made from a template, each listing its
''' plug-ins with name, description and image, and a second factory over the same manifest finding
''' a plug-in by its type name as a toolbar button does.
''' </summary>
Public Class PluginTests

    <Fact>
    Public Sub EachFactoryFindsItsPluginsForTheViewersManifest()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "lanvirio_plugins_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        TestDataDirectory.SetUp()
        Dim dbPath As String = Path.Combine(dir, "plugins.dbx1")

        Dim controller As New DatabaseController()
        AddHandler controller.ShowLoadingDialog, Sub(sender As Object, work As Action) work()
        Dim template As IManifestTemplate = New ManifestTemplateFactory().GetTemplates(False).First(Function(t) t.GetType().Name = "AddressbookManifestTemplate")
        controller.CreateDatabase(dbPath, New LanviRio.DAL.SQLite.DatabaseConnection(New LanviRio.DAL.SQLite.DatabaseConnectionInfo(dbPath)), template, Nothing)
        Try
            Assert.True(controller.ValidationResult.Valid, String.Join(Environment.NewLine, controller.ValidationResult.Rules.Select(Function(r) r.MessageLocalized)))
            Dim manifest = controller.Manifest

            Using factory As New ExportFactory(manifest)
                AssertPlugins(factory.GetPlugins(), "LanviRio.Export.MassEmail.MassMailExport", "LanviRio.Export.SMTP.SmtpExport", "LanviRio.Export.CSV.CsvExport", "LanviRio.Export.Excel.ExcelExport", "LanviRio.Export.Word.FieldMergeExport")
            End Using
            Using factory As New PrintFactory(manifest)
                AssertPlugins(factory.GetPlugins(), "LanviRio.Printing.Summary.SummaryPrinting", "LanviRio.Printing.Labels.LabelPrinting", "LanviRio.Printing.Reporting.ReportPrinting")
            End Using
            Using factory As New ImportFactory(manifest)
                AssertPlugins(factory.GetPlugins(), "LanviRio.Import.CSV.CsvImport", "LanviRio.Import.Sqlite.SqliteImport", "LanviRio.Import.APPro7.APPro7Import")
            End Using

            ' A toolbar button keeps the plug-in's type name and looks it up in a new factory.
            Dim excel = New ExportFactory(manifest).GetPlugins().FirstOrDefault(Function(p) p.GetType().FullName.ToLower = "lanvirio.export.excel.excelexport")
            Assert.NotNull(excel)
        Finally
            controller.CloseDatabase(True)
            Directory.Delete(dir, True)
        End Try
    End Sub

    Private Sub AssertPlugins(plugins As IEnumerable(Of IPlugin), ParamArray typeNames As String())
        Dim found As List(Of String) = plugins.Select(Function(p) p.GetType().FullName).ToList()
        For Each expected As String In typeNames
            Assert.Contains(expected, found)
        Next
        For Each item As IPlugin In plugins
            Assert.False(String.IsNullOrEmpty(item.Name), item.GetType().FullName & " has no name")
            Assert.False(String.IsNullOrEmpty(item.Description), item.GetType().FullName & " has no description")
            Assert.NotNull(item.Image)
        Next
    End Sub

End Class
