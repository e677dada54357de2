Imports System.IO
Imports System.Reflection
Imports System.Text
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.UI.Templates.Simple.My.Resources
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.FilterTree
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.PrintEntityReport
Imports LanviRio.Domain.PrintEntitySummary
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.ExportCsv
Imports LanviRio.Domain.ExportExcel
Imports LanviRio.Domain.ExportEmailApp
Imports LanviRio.UI.Templates

''' <summary>
''' Shared base for templates. It holds the display data and the manifest XML, and offers
''' helpers that each save one default item to a new database and record one failed or
''' successful rule in the caller's ValidationResult.
''' </summary>
Public MustInherit Class BaseManifestTemplate : Implements IManifestTemplate
    ''' <summary>
    ''' Manifest XML with its placeholders already filled in by the constructor; translation
    ''' happens later, in GetManifestText.
    ''' </summary>
    Protected manifestText As String
    Protected _name As String
    Protected _description As String
    Protected _image As Image
    Protected _category As String
    Protected _order As Integer

    Public Sub New(ByVal name As String, ByVal description As String, ByVal image As Image, ByVal order As Integer, ByVal manifestText As String)
        _name = name
        _description = description
        _image = image
        _order = order
        Me.manifestText = manifestText
        ' Each construction makes a new Guid. Two instances of the same template therefore
        ' carry different values at this placeholder, while every GetManifestText call on one
        ' instance sees the same value.
        Me.manifestText = Me.manifestText.Replace("{PLACE_GUID_HERE}", Guid.NewGuid.ToString)
        ' The country items are computed once, at construction, and stored in the text.
        Me.manifestText = Me.manifestText.Replace("{PLACE_COUNTRY_LIST_ENUM_ITEMS_HERE}", GetXmlCountryListEnumItems)
    End Sub

    Public ReadOnly Property Name() As String Implements IManifestTemplate.Name
        Get
            Return _name
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IManifestTemplate.Description
        Get
            Return _description
        End Get
    End Property

    Public ReadOnly Property Image() As Image Implements IManifestTemplate.Image
        Get
            Return _image
        End Get
    End Property

    Public ReadOnly Property Category() As String Implements IManifestTemplate.Category
        Get
            Return _category
        End Get
    End Property

    Public ReadOnly Property Order() As Integer Implements IManifestTemplate.Order
        Get
            Return _order
        End Get
    End Property

    ''' <summary>
    ''' Reads a whole embedded resource of the executing assembly as text, so the name must be
    ''' the full manifest resource name. If no resource matches, stream is Nothing and the
    ''' StreamReader constructor throws ArgumentNullException. The Using blocks dispose reader
    ''' and stream even though Return happens inside them.
    ''' </summary>
    Protected Shared Function GetXmlManifestFromEmbeddedRes(ByVal fileName As String) As String
        Using stream As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream(fileName)
            Using reader As New StreamReader(stream)
                Return reader.ReadToEnd()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Produces item elements for a country enum. Key 1 always has an empty value, and the
    ''' localized country names follow with consecutive keys in list order. For example, with
    ''' two countries the keys are 1 (empty), 2 and 3.
    ''' </summary>
    Protected Function GetXmlCountryListEnumItems() As String
        Dim sb As New StringBuilder
        sb.AppendLine("<item key=""1"" value=""""/>")
        Dim i As Integer = 2

        For Each country As String In CountryList.GetCountryListLocalized
            sb.AppendLine(String.Format("<item key=""{0}"" value=""{1}""/>", i, country))
            i += 1
        Next

        Return sb.ToString
    End Function

    ''' <summary>
    ''' The translator works from manifestText. Because String is immutable, the stored text
    ''' stays untranslated, and every call starts again from the same input.
    ''' </summary>
    Public Function GetManifestText() As String Implements IManifestTemplate.GetManifestText
        Dim manifestTranslator As New ManifestTemplateTranslator(manifestText)
        Return manifestTranslator.GetTranslatedManifestText()
    End Function

    ''' <summary>
    ''' Empty hook. Derived templates override it to add content once the database exists and
    ''' report each step into validationResult.
    ''' </summary>
    Public Overridable Sub PostDatabaseCreation(ByVal validationResult As ValidationResult, ByVal manifest As IManifest) Implements IManifestTemplate.PostDatabaseCreation
    End Sub

    ''' <summary>
    ''' Empty hook. Unlike PostDatabaseCreation, it receives no manifest.
    ''' </summary>
    Public Overridable Sub PreDatabaseCreation(ByVal validationResult As ValidationResult) Implements IManifestTemplate.PreDatabaseCreation
    End Sub

    ''' <summary>
    ''' Creates a filter tree node and returns the entity filter stored for it, or Nothing when
    ''' saving or reading fails. For example, a NamePlural of "Contacts" is formatted into the
    ''' {0} slot of LangResource.All0.
    ''' </summary>
    Protected Function AddAllItemsFilter(ByVal validationResult As ValidationResult, ByVal manifest As IManifest) As EntityFilter
        Dim allNode As New FilterTreeNode(Domain.Filter.Filter.FilterType.Filter, 0)
        allNode.Name = String.Format(LangResource.All0, manifest.EntityDefinition.NamePlural)
        allNode.ParentId = 0
        Dim allFilter As EntityFilter = Nothing

        Try
            DAL.Factory.GetFilterTreeNodeRepositoryInstance(manifest).Save(allNode)
            ' The entity filter is fetched by allNode.Id as it stands after Save, so the
            ' lookup depends on the value Save leaves in Id.
            allFilter = DAL.Factory.GetEntityFilterRepositoryInstance(manifest).GetBy(allNode.Id)
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.UnableToAddEmptyFilterToDatabase, ex))
        End Try

        ' The success rule is added only while validationResult is still Valid. Callers should
        ' check Valid before using the returned filter, because it is Nothing after a failure.
        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General, LangResource.SuccessfullyAddedEmptyFilterToDatabase))
        End If

        Return allFilter
    End Function

    ''' <summary>
    ''' Hands the repository a list holding only this filter. A Nothing filter would go into the
    ''' list as it is, which is why PostDatabaseCreation calls this only after a valid
    ''' AddAllItemsFilter.
    ''' </summary>
    Protected Sub AddFilterToStartupFilters(ByVal validationResult As ValidationResult, ByVal manifest As IManifest, ByVal filter As EntityFilter)
        Try
            DAL.Factory.GetEntityFilterRepositoryInstance(manifest).SaveStartupFiltersList(New List(Of EntityFilter) From {filter})
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.UnableToSetFilterAsStartupFilter, ex))
        End Try

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General, LangResource.SuccesfullySetFilterAsStartupFilter))
        End If
    End Sub

    ''' <summary>
    ''' Defines two print reports built on the display name field. They share the title, dynamic
    ''' columns and size-to-fit, and differ only in Landscape, Name and Description.
    ''' </summary>
    Protected Sub AddDefaultEntityPrintReport(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
        Dim printReportPortrait As New Domain.PrintEntityReport.PrintEntityReport(manifest.EntityDefinition.DisplayNameField)
        printReportPortrait.DynamicColumns = True
        printReportPortrait.ColumnsSizeToFit = True
        printReportPortrait.Landscape = False
        printReportPortrait.Name = LangResource.BasicReportPortrait
        printReportPortrait.Title = LangResource.BasicReport
        printReportPortrait.Description = LangResource.PrintTheProvidedColumnsToAReportInPortraitOrientation
        Dim printReportLandscape As New Domain.PrintEntityReport.PrintEntityReport(manifest.EntityDefinition.DisplayNameField)
        printReportLandscape.DynamicColumns = True
        printReportLandscape.ColumnsSizeToFit = True
        printReportLandscape.Landscape = True
        printReportLandscape.Name = LangResource.BasicReportLandscape
        printReportLandscape.Title = LangResource.BasicReport
        printReportLandscape.Description = LangResource.PrintTheProvidedColumnsToAReportInLandscapeOrientation

        Try
            Dim repo As IPrintEntityReportRepository = DAL.Factory.GetPrintEntityReportRepositoryInstance(manifest)

            ' Both saves use one repository inside one Try. If the portrait save throws, the
            ' landscape save is not attempted, and a single failure rule covers both.
            repo.Save(printReportPortrait)
            repo.Save(printReportLandscape)
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.UnableToAddDefaultPrintEntityReportsToDatabase, ex))
        End Try

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General, LangResource.SuccesfullyAddedDefaultPrintEntityReportsToTheDatabase))
        End If
    End Sub

    ''' <summary>
    ''' Builds one portrait summary, titled by the display name field, with one row for every
    ''' field of the entity in Fields order.
    ''' </summary>
    Protected Sub AddDefaultEntityPrintSummary(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
        Dim printSummary As New Domain.PrintEntitySummary.PrintEntitySummary(manifest)
        printSummary.Landscape = False
        printSummary.Name = LangResource.AllFields
        printSummary.Description = LangResource.PrintsAllFieldsOfTheEntity
        printSummary.EntityTitleField = manifest.EntityDefinition.DisplayNameField

        For Each field As IBaseFieldDefinition In manifest.EntityDefinition.Fields
            Dim row As New PrintEntitySummaryRow
            row.Field = field
            ' Called after Field is assigned, so each row has its own field in place when it
            ' sizes its height.
            row.AutoSizeHeight()
            printSummary.Rows.Add(row)
        Next

        Try
            DAL.Factory.GetPrintEntitySummaryRepositoryInstance(manifest).Save(printSummary)
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.UnableToAddDefaultPrintEntitySummaryToTheDatabase, ex))
        End Try

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General, LangResource.SuccesfullyAddedDefaultPrintEntitySummaryToTheDatabase))
        End If
    End Sub

    ''' <summary>
    ''' One CSV export named Basic, with DynamicColumns on, built on the display name field,
    ''' like the Excel export below.
    ''' </summary>
    Protected Sub AddDefaultExportCsv(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
        Dim yourEntityCsvCurrent As New ExportCsvEntityTable(manifest.EntityDefinition.DisplayNameField)
        yourEntityCsvCurrent.Name = LangResource.Basic
        yourEntityCsvCurrent.Description = LangResource.ExportCurrentFieldsInTheView
        yourEntityCsvCurrent.DynamicColumns = True

        Try
            DAL.Factory.GetExportCsvEntityTableRepositoryInstance(manifest).Save(yourEntityCsvCurrent)
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.UnableToAddDefaultCSVExportToTheDatabase, ex))
        End Try

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General, LangResource.SuccesfullyAddedDefaultCSVExportToTheDatabase))
        End If
    End Sub

    ''' <summary>
    ''' Same name, description and settings as AddDefaultExportCsv, saved through the Excel
    ''' repository instead.
    ''' </summary>
    Protected Sub AddDefaultExportExcel(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
        Dim yourEntityExcelCurrent As New ExportExcelEntityTable(manifest.EntityDefinition.DisplayNameField)
        yourEntityExcelCurrent.Name = LangResource.Basic
        yourEntityExcelCurrent.Description = LangResource.ExportCurrentFieldsInTheView
        yourEntityExcelCurrent.DynamicColumns = True

        Try
            DAL.Factory.GetExportExcelEntityTableRepositoryInstance(manifest).Save(yourEntityExcelCurrent)
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.UnableToAddDefaultExcelExportToTheDatabase, ex))
        End Try

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General, LangResource.SuccesfullyAddedDefaultExcelExportToTheDatabase))
        End If
    End Sub

    Protected Sub AddDefaultExportEmailApp(ByVal validationResult As ValidationResult, ByVal manifest As IManifest)
        ' Serves as the fallback when no field's name mentions email.
        Dim selectedEmailAddress As IBaseFieldDefinition = manifest.EntityDefinition.DisplayNameField

        'check if there is a field in the fields list that contains email
        Dim addressField As IEnumerable(Of IBaseFieldDefinition) = manifest.EntityDefinition.Fields.Where(Function(x) x.Name.ToLower.Contains("email"))

        If addressField.Any Then
            selectedEmailAddress = addressField.First
        End If

        Dim emailExport As New Domain.ExportEmailApp.ExportEmailApp(selectedEmailAddress)
        emailExport.Name = LangResource.Basic
        emailExport.Description = LangResource.UseTheDefaultEmailProgramAsDefinedInWindows
        emailExport.AddressType = Domain.ExportEmailApp.ExportEmailApp.EmailAddressTypeEnum.To_
        emailExport.MailToType = Domain.ExportEmailApp.ExportEmailApp.MailToTypeEnum.Normal

        Try
            DAL.Factory.GetExportEmailAppRepositoryInstance(manifest).Save(emailExport)
        Catch ex As Exception
            validationResult.Rules.Add(New ValidationRuleFailed(LangResource.General, LangResource.UnableToAddDefaultEmailApplicationExportToTheDatabase, ex))
        End Try

        If validationResult.Valid Then
            validationResult.Rules.Add(New ValidationRuleSucces(LangResource.General, LangResource.SuccesfullyAddedDefaultEmailApplicationExportToTheDatabase))
        End If
    End Sub
End Class
