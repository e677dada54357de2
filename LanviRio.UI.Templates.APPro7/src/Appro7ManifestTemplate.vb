Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.Common.Language
Imports LanviRio.DAL
Imports LanviRio.DAL.SQLite
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.FilterTree
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Tag
Imports LanviRio.Import
Imports LanviRio.UI.Components
Imports LanviRio.UI.Templates.Simple

Imports System.IO

Public Class Appro7ManifestTemplate
    Inherits AddressbookManifestTemplate

    ''' <summary>
    ''' Path of the address book file to convert. It is set by the path constructor, or by the
    ''' file dialog in PostDatabaseCreation when it is still blank, and every import controller
    ''' in the later conversion steps reads it again.
    ''' </summary>
    Private _Path As String

    Public ReadOnly Property Path() As String
        Get
            Return Me._Path
        End Get
    End Property

    ''' <summary>
    ''' True only when the path constructor was used. It then stays True even though
    ''' PostDatabaseCreation may still show the file dialog if the given path is blank; it only
    ''' decides whether the work runs directly or inside the loading form.
    ''' </summary>
    Private _NoGUI As Boolean

    Public ReadOnly Property NoGUI() As Boolean
        Get
            Return Me._NoGUI
        End Get
    End Property

    ''' <summary>
    ''' Sets the name, description, image and order shown for this template. It leaves Path
    ''' empty, so PostDatabaseCreation will ask for the file with a dialog and run the
    ''' conversion inside the loading form.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MyBase._name = My.Resources.LangResource.AdressenProgrammaPro7DatabaseConversion
        MyBase._description = My.Resources.LangResource.ConvertAnAdressenProgrammaPro7AddressbookIntoANewDatabaseForDatabaseApplicationProAllContactsTagsCategoriesAndGroupsWillBeConvertedFromContactsAllDataDefaultEmailAddressAndJobDataWillBeConverted
        MyBase._image = My.Resources.BitmapResource.logo_appro7
        MyBase._order = 20

        Me._NoGUI = False
    End Sub

    ''' <summary>
    ''' Chains to the parameterless constructor first so the display data is set, then stores
    ''' the path and switches to direct execution without the loading form.
    ''' </summary>
    Public Sub New(path As String)
        Me.New()
        Me._Path = path
        Me._NoGUI = True
    End Sub

    ''' <summary>
    ''' Runs after the new database exists. It resolves the source file, then runs the whole
    ''' conversion and brackets it with a start and a finish success rule. Cancelling the dialog
    ''' adds a failed rule and returns before any import work or the finish rule.
    ''' </summary>
    Public Overrides Sub PostDatabaseCreation(validationResult As ValidationResult, manifest As IManifest)
        validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.APPro7Conversion, My.Resources.LangResource.StartedWithConversionProcedureOfAdressenProgrammaPro7Addressbook))

        ' A blank or whitespace Path, not only Nothing, makes the user pick the file, so a
        ' path passed as spaces behaves like no path at all.
        If String.IsNullOrWhiteSpace(Me.Path) Then
            Dim appro7Doc As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Adressen Programma Pro 7")
            Dim appro7Data As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Adressen Programma Pro 7")

            Dim appro7DocumentsFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            Dim appro7AddressbooksFolderDoc As String = IO.Path.Combine(appro7Doc, "User Addressbooks")
            Dim appro7AddressbooksFolderData As String = IO.Path.Combine(appro7Data, "User Addressbooks")

            ' The three existence checks below run in order and each later hit overwrites the
            ' earlier one. The priority is therefore the LocalApplicationData address book
            ' folder, then the Documents address book folder, then Documents itself. For
            ' example, if only Documents and its address book subfolder exist, the dialog
            ' opens in the subfolder.
            Dim initialDir As String = Nothing

            If IO.Directory.Exists(appro7DocumentsFolder) Then
                initialDir = appro7DocumentsFolder
            End If
            If IO.Directory.Exists(appro7AddressbooksFolderDoc) Then
                initialDir = appro7AddressbooksFolderDoc
            End If
            If IO.Directory.Exists(appro7AddressbooksFolderData) Then
                initialDir = appro7AddressbooksFolderData
            End If

            Dim ofd As New OpenFileDialog

            With ofd
                .AddExtension = True
                .CheckPathExists = True
                .Filter = "*.agg|*.agg"
                .Title = My.Resources.LangResource.SelectAAdressenProgrammaPro7Addressbook
                ' When none of the folders exist, initialDir stays Nothing and
                ' InitialDirectory is left at the dialog's default.
                If Not String.IsNullOrWhiteSpace(initialDir) Then
                    .InitialDirectory = initialDir
                End If

            End With

            If ofd.ShowDialog() = DialogResult.OK Then
                Me._Path = ofd.FileName
            Else
                validationResult.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.APPro7Conversion, My.Resources.LangResource.NoAdressenProgrammaPro7AddressbookFileSelected))
                Return
            End If
        End If

        ' Both branches call the same worker with the same result object, so rules added
        ' inside it end up in validationResult either way. Only the GUI branch hands the work
        ' to FrmLoading as a delegate and waits for the modal form to close before adding the
        ' finish rule.
        If Me.NoGUI Then
            Me.PostDatabaseCreationDoWork(Me.Path, validationResult, manifest)
        Else
            Dim progress As IProgress(Of String) = New Progress(Of String)
            Dim dlg As New FrmLoading(Sub() PostDatabaseCreationDoWork(Me.Path, validationResult, manifest))
            dlg.ShowDialog()
            ' The form is shown modally, so it is disposed here only after ShowDialog has
            ' returned.
            dlg.Dispose()
        End If

        validationResult.Rules.Add(New ValidationRuleSucces(My.Resources.LangResource.APPro7Conversion, My.Resources.LangResource.FinishedWithConversionProcedureOfAdressenProgrammaPro7Addressbook))
    End Sub

    ''' <summary>
    ''' Runs the import steps in their required order and stops at the first step that leaves
    ''' the result invalid. The contacts come first, because every later step looks up new
    ''' entity IDs through the contact ID mapping built here.
    ''' </summary>
    Private Sub PostDatabaseCreationDoWork(path As String, validationResult As ValidationResult, manifest As IManifest)
        If manifest Is Nothing Then
            Throw New ArgumentNullException()
        End If
        ' The controller reads the contact rows from the source file. Its own validation rules
        ' are merged in before anything is checked.
        Dim appro7ImportController As New ImportAppro7Controller(path, ImportAppro7Controller.Appro7ImportType.Contacts)
        Dim dtContacts As DataTable = appro7ImportController.GetDatatable()
        validationResult.Add(appro7ImportController.ValidationResult)

        ' The old contact ID in column 0 is mapped to the row position plus one. The first row
        ' maps to new ID 1, the second to 2, and so on, so the later steps rely on the entity
        ' importer giving new IDs in that same row order starting at 1. Two rows with the same
        ' old ID make Dictionary.Add throw.
        Dim MappingContactOldIdNewId As New Dictionary(Of Integer, Integer)
        For i As Integer = 0 To dtContacts.Rows.Count - 1
            MappingContactOldIdNewId.Add(CInt(dtContacts.Rows(i)(0)), i + 1)

        Next

        ' The mapping is built only if reading the contacts produced no invalid result. An
        ' empty table is still valid here and simply yields an empty mapping.
        If validationResult.Valid Then
            ' Each pair ties a field of the manifest, found by its database column name, to a
            ' column index in the contacts table. Country columns 6, 9 and 27 are left out
            ' here because they are resolved against the country enum list in a separate step.
            Dim mapping As New List(Of KeyValuePair(Of FieldDefinition.IBaseFieldDefinition, Integer))

            'Contacts from appro 7
            AddMapping(manifest, mapping, "firstname", 1)
            AddMapping(manifest, mapping, "middlename", 2)
            AddMapping(manifest, mapping, "lastname", 3)
            AddMapping(manifest, mapping, "title", 5)
            AddMapping(manifest, mapping, "initials", 4)
            AddMapping(manifest, mapping, "birthdate", 7)
            AddMapping(manifest, mapping, "sex", 11)
            AddMapping(manifest, mapping, "birthtown", 10)
            AddMapping(manifest, mapping, "isFavorite", 19)

            'Phone + Fax Default
            AddMapping(manifest, mapping, "phone", 13)
            AddMapping(manifest, mapping, "mobile", 14)
            AddMapping(manifest, mapping, "fax", 15)
            AddMapping(manifest, mapping, "im", 17)
            AddMapping(manifest, mapping, "website", 16)

            'Email Default
            AddMapping(manifest, mapping, "email", 30)

            'Address Default
            AddMapping(manifest, mapping, "addressStreet", 22)
            AddMapping(manifest, mapping, "addressNumber", 23)
            AddMapping(manifest, mapping, "addressCity", 25)
            AddMapping(manifest, mapping, "addressPostal", 24)
            AddMapping(manifest, mapping, "addressRegion", 26)
            AddMapping(manifest, mapping, "addressPostbox", 28)
            AddMapping(manifest, mapping, "addressExtra", 29)

            'Job Default
            AddMapping(manifest, mapping, "workCompany", 45)
            AddMapping(manifest, mapping, "workBranche", 46)
            AddMapping(manifest, mapping, "workTitle", 38)
            AddMapping(manifest, mapping, "workDepartment", 39)
            AddMapping(manifest, mapping, "workJobDescription", 40)
            AddMapping(manifest, mapping, "workPhoneDirect", 41)
            AddMapping(manifest, mapping, "workPhoneMobile", 42)
            AddMapping(manifest, mapping, "workEmailDirect", 43)

            'Picture
            AddMapping(manifest, mapping, "passportPhotograph", 32)

            'Comments
            AddMapping(manifest, mapping, "comment", 18)
            ' Every mapped column is checked against its field definition before anything is
            ' written. One bad column makes the result invalid and skips the entire import,
            ' not just that field.
            Dim validator As New DataTableColumnValidator(dtContacts)

            For Each map As KeyValuePair(Of FieldDefinition.IBaseFieldDefinition, Integer) In mapping
                Dim validationResultSingle As ValidationResult = validator.Validate(map.Value, map.Key)
                validationResult.Add(validationResultSingle)
            Next
            If validationResult.Valid Then
                ' The importer writes all rows into the database and uses the current culture
                ' to convert values such as dates and numbers from the table's text.
                Dim entityImporter As DatasetToEntity = New DatasetToEntity(manifest, dtContacts, mapping, System.Globalization.CultureInfo.CurrentCulture)
                entityImporter.ImportIntoDatabase()
                validationResult.Add(entityImporter.ValidationResult)
                ' This object carries the contacts table and the ID mappings from one step to
                ' the next. Each step fills the mapping that later steps read, which is why
                ' the order below cannot be changed freely.
                Dim contactInfo As migrationInfo = New migrationInfo()
                contactInfo.DtContacts = dtContacts
                contactInfo.MappingContactOldIdNewId = MappingContactOldIdNewId
                If Not validationResult.Valid Then Return

                ' Countries need the contacts to exist already, because they are set on the
                ' saved entities.
                Me.ConvertAppro7CountryEnums(manifest, contactInfo, validationResult)
                If Not validationResult.Valid Then Return

                ' Tags and categories must run before the group tag and group category steps,
                ' which read mappingTagOldIdNewId and mappingCategoryOldIdNewId. Groups must
                ' run before all three group steps, which read MappingGroupOldIdNewId.
                Me.ConvertAppro7Tags(manifest, contactInfo, validationResult)
                If Not validationResult.Valid Then Return

                Me.ConvertAppro7Categories(manifest, contactInfo, validationResult)
                If Not validationResult.Valid Then Return

                Me.ConvertAppro7Groups(manifest, contactInfo, validationResult)
                If Not validationResult.Valid Then Return

                Me.ConvertAppro7GroupTagMapping(manifest, contactInfo, validationResult)
                If Not validationResult.Valid Then Return

                Me.ConvertAppro7GroupCategoryMapping(manifest, contactInfo, validationResult)
                If Not validationResult.Valid Then Return

                Me.ConvertAppro7GroupCritereaMapping(manifest, contactInfo, validationResult)
                If Not validationResult.Valid Then Return

            End If
        End If
    End Sub


    ''' <summary>
    ''' For each contact it fills three country enum fields from text in the contacts table.
    ''' Each text is matched case-insensitively against the keys of the localized country
    ''' dictionary, and the matched dictionary value must equal the Value of an item in the
    ''' country enum list. A value with no match at either stage leaves that field unset and
    ''' adds no rule.
    ''' </summary>
    Private Sub ConvertAppro7CountryEnums(manifest As IManifest, contactInfo As migrationInfo, v As ValidationResult)
        Dim countryRepo As IEntityRepository = Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType)
        Dim entity As DynamicEntityBase

        Dim countryListforLocal As IDictionary(Of String, String) = CountryList.GetCountryListLocalizedDictionary()

        ' Single requires exactly one enum list stored in the country table; none or several
        ' throws.
        Dim countryEnumList As EnumFieldList = manifest.EnumLists.Single(Function(x) x.DatabaseTable = "tbl_enum_country")
        For i As Integer = 0 To contactInfo.DtContacts.Rows.Count - 1
            Dim hasCritereaSet As Boolean = False
            ' The row's old ID goes through the contact mapping, which holds every row of this
            ' same table, so the lookup always finds a key here.
            Dim Id = contactInfo.MappingContactOldIdNewId(CInt(contactInfo.DtContacts.Rows(i)(0)))
            entity = countryRepo.GetBy(Id)

            ' The keys are database column names of the target fields, and the values are the
            ' texts from columns 6, 9 and 27 of the same row.
            Dim countriesToSearch As New Dictionary(Of String, String) From {
                {"nationality", contactInfo.DtContacts.Rows(i)(6).ToString()},
                {"birthcountry", contactInfo.DtContacts.Rows(i)(9).ToString()},
                {"addressCountry", contactInfo.DtContacts.Rows(i)(27).ToString()}
            }

            For Each CountryFieldInfo In countriesToSearch
                If Not String.IsNullOrWhiteSpace(CountryFieldInfo.Value) Then
                    Dim CountryDescription As KeyValuePair(Of String, String) = Nothing
                    Dim valueFound As Boolean = False
                    For Each singleCountry In countryListforLocal
                        ' Both sides are lowered with ToLower, which uses the current culture,
                        ' so "X" in the file matches a dictionary key "x". The scan stops at
                        ' the first matching key.
                        If singleCountry.Key.ToLower = CountryFieldInfo.Value.ToLower Then
                            CountryDescription = singleCountry
                            valueFound = True
                            Exit For
                        End If
                    Next
                    If valueFound Then
                        For Each countryEnumOption In countryEnumList.Items
                            If countryEnumOption.Value = CountryDescription.Value Then
                                ' The entity is dynamic, so the field is set through
                                ' reflection. The property named after the field definition's
                                ' Name receives the enum item object itself, not its text.
                                entity.GetType().GetProperty(Me.GetField(manifest, CountryFieldInfo.Key).Name).SetValue(entity, countryEnumOption)
                                hasCritereaSet = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next
            ' The entity is saved only if at least one of the three countries resolved, so
            ' contacts with no matching country are never written again here.
            If hasCritereaSet Then
                countryRepo.Save(entity)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Creates one new tag per source tag row, with its name from column 1, and remembers it
    ''' under the old ID from column 0. It then attaches the tags to contacts from the key
    ''' table, where column 0 holds the old contact ID and column 1 the old tag ID.
    ''' </summary>
    Private Sub ConvertAppro7Tags(manifest As IManifest, migrationInfo As migrationInfo, v As ValidationResult)
        Dim entityRepo As IEntityRepository = Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType)
        Dim appro7TagImportController As New ImportAppro7Controller(Path, ImportAppro7Controller.Appro7ImportType.Tags)
        Dim dtTags As DataTable = appro7TagImportController.GetDatatable()
        v.Add(appro7TagImportController.ValidationResult)
        If v.Valid Then
            Dim UserRepo As ITagRepository = Factory.GetTagRepositoryInstance(manifest)

            Dim mappingTagOldIdNewId As New Dictionary(Of Integer, Tag)

            ' Tags are saved one at a time so each new Tag object is stored before it is
            ' attached to contacts. A duplicate old tag ID makes Dictionary.Add throw.
            For Each tagRow As DataRow In dtTags.Rows
                Dim newTag = New Tag
                newTag.Name = tagRow(1).ToString()
                UserRepo.Save(newTag)
                ' The key is the column 0 value, converted to Integer implicitly for the
                ' dictionary.
                mappingTagOldIdNewId.Add(tagRow(0), newTag)
            Next

            Dim appro7TagContactKeyImportController As New ImportAppro7Controller(Path, ImportAppro7Controller.Appro7ImportType.TagContactMapping)
            Dim dtContactTagKeys As DataTable = appro7TagContactKeyImportController.GetDatatable()
            v.Add(appro7TagContactKeyImportController.ValidationResult)
            If v.Valid Then
                ' Each key row loads, changes and saves its contact on its own. A contact with
                ' three tags is therefore loaded and saved three times.
                For Each appro7ContactTagKeyRow As DataRow In dtContactTagKeys.Rows
                    Dim OldContactId As Integer = appro7ContactTagKeyRow(0)
                    If migrationInfo.MappingContactOldIdNewId.ContainsKey(OldContactId) Then
                        Dim entity As DynamicEntityBase = entityRepo.GetBy(migrationInfo.MappingContactOldIdNewId(OldContactId))
                        ' The old tag ID must be present among the imported tags; the
                        ' dictionary indexer throws otherwise. Only an unknown contact gets
                        ' the warning below.
                        entity.Tags.Add(mappingTagOldIdNewId(appro7ContactTagKeyRow(1)))
                        entityRepo.Save(entity)
                    Else
                        v.Rules.Add(New ValidationRuleWarning(My.Resources.LangResource.APPro7Conversion, String.Format(My.Resources.LangResource.TagTheGivenKey0WasNotPresentInTheDictionaryMappingContactOldIdNewId, OldContactId)))
                    End If
                Next
                ' The mapping is published only when the key table also read without error. If
                ' it is not, the method returns with v invalid and the caller stops before any
                ' step that would read this mapping.
                migrationInfo.mappingTagOldIdNewId = mappingTagOldIdNewId

            End If
        End If
    End Sub


    ''' <summary>
    ''' Categories are stored as tags too, but in their own mapping, so a category and a tag
    ''' with the same old numeric ID never overwrite each other. The two-pass flow and the
    ''' column layout are the same as for tags.
    ''' </summary>
    Private Sub ConvertAppro7Categories(manifest As IManifest, migrationInfo As migrationInfo, v As ValidationResult)
        Dim entityRepo As IEntityRepository = Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType)
        Dim appro7CategoryImportController As New ImportAppro7Controller(Path, ImportAppro7Controller.Appro7ImportType.Categories)
        Dim dtCategories As DataTable = appro7CategoryImportController.GetDatatable()
        v.Add(appro7CategoryImportController.ValidationResult)
        If v.Valid Then
            Dim tagRepo As ITagRepository = Factory.GetTagRepositoryInstance(manifest)

            Dim mappingTagOldIdNewId As New Dictionary(Of Integer, Tag)

            For Each categoryRow As DataRow In dtCategories.Rows
                Dim newTag = New Tag
                newTag.Name = categoryRow(1).ToString()
                tagRepo.Save(newTag)
                mappingTagOldIdNewId.Add(categoryRow(0), newTag)
            Next

            Dim appro7TagContactKeyImportController As New ImportAppro7Controller(Path, ImportAppro7Controller.Appro7ImportType.CategoryContactMapping)
            Dim dtContactTagKeys As DataTable = appro7TagContactKeyImportController.GetDatatable()
            v.Add(appro7TagContactKeyImportController.ValidationResult)
            If v.Valid Then
                For Each appro7ContactTagKeyRow As DataRow In dtContactTagKeys.Rows
                    Dim OldContactId As Integer = appro7ContactTagKeyRow(0)
                    If migrationInfo.MappingContactOldIdNewId.ContainsKey(OldContactId) Then
                        Dim entity As DynamicEntityBase = entityRepo.GetBy(migrationInfo.MappingContactOldIdNewId(OldContactId))
                        ' As with tags, the old category ID in column 1 must exist in this
                        ' method's mapping, or the lookup throws.
                        entity.Tags.Add(mappingTagOldIdNewId(appro7ContactTagKeyRow(1)))
                        entityRepo.Save(entity)
                    Else
                        v.Rules.Add(New ValidationRuleWarning(My.Resources.LangResource.APPro7Conversion, String.Format(My.Resources.LangResource.CategoryTheGivenKey0WasNotPresentInTheDictionaryMappingContactOldIdNewId, OldContactId)))
                    End If
                Next
                migrationInfo.mappingCategoryOldIdNewId = mappingTagOldIdNewId

            End If
        End If
    End Sub

    ''' <summary>
    ''' Turns source groups into filter tree nodes in two passes. The first pass creates and
    ''' saves every node, so each one has an ID. The second pass links children to parents,
    ''' because a parent row may come after its child in the table.
    ''' </summary>
    Private Sub ConvertAppro7Groups(manifest As IManifest, migrationInfo As migrationInfo, v As ValidationResult)
        Dim appro7CategoryImportController As New ImportAppro7Controller(Path, ImportAppro7Controller.Appro7ImportType.Groups)
        Dim dtGroup As DataTable = appro7CategoryImportController.GetDatatable()
        v.Add(appro7CategoryImportController.ValidationResult)
        If v.Valid Then
            Dim mappingGroupOldIdNewId As Dictionary(Of Integer, FilterTreeNode)
            Dim filterTreeNodeRepo As IFilterTreeNodeRepository = Factory.GetFilterTreeNodeRepositoryInstance(manifest)
            mappingGroupOldIdNewId = New Dictionary(Of Integer, FilterTreeNode)

            ' This dictionary is keyed by the DataRow object itself. It lets the second pass
            ' find the node created for the same row without another ID lookup.
            Dim groupRow As New Dictionary(Of Object, FilterTreeNode)
            For Each dr As DataRow In dtGroup.Rows
                Dim groupNode As FilterTreeNode
                ' Column 4 tells a smart group (1) from a static one; both become filter nodes.
                ' The value must be convertible to Integer, so DBNull there throws.
                If CInt(dr(4)) = 1 Then
                    groupNode = New FilterTreeNode(Filter.FilterType.Filter, 0)
                Else
                    groupNode = New FilterTreeNode(Filter.FilterType.Filter, 0)
                End If
                groupNode.Name = dr(1).ToString()
                groupNode.Description = dr(2).ToString()
                ' The name is checked only after both columns have been copied, so an empty
                ' name still gets the localized placeholder, while the description is kept as
                ' it is.
                If String.IsNullOrWhiteSpace(groupNode.Name) Then
                    groupNode.Name = My.Resources.LangResource.NoName
                End If
                filterTreeNodeRepo.Save(groupNode)
                mappingGroupOldIdNewId.Add(CInt(dr(0)), groupNode)
                groupRow.Add(dr, groupNode)
            Next

            ' A DBNull in column 3 marks a top-level group, which keeps the parent it was
            ' created with.
            For Each groupRow_single As DataRow In dtGroup.Rows
                If Not TypeOf (groupRow_single(3)) Is DBNull Then
                    Dim ContainingGroupId = CInt(groupRow_single(3))
                    If mappingGroupOldIdNewId.ContainsKey(ContainingGroupId) Then
                        ' The parent's ID is read through StaticEntityBase, which works only
                        ' because the parent was saved in the first pass. The child is saved a
                        ' second time to store the link.
                        groupRow(groupRow_single).ParentId = CType(mappingGroupOldIdNewId(ContainingGroupId), StaticEntityBase).Id
                        filterTreeNodeRepo.Save(groupRow(groupRow_single))
                    Else
                        ' A parent ID that matches no imported group leaves the child where it
                        ' was and only adds a warning.
                        v.Rules.Add(New ValidationRuleWarning(My.Resources.LangResource.APPro7Conversion, String.Format(My.Resources.LangResource.GroupTheGivenKey0WasNotPresentInTheDictionaryMappingGroupOldIdNewId, ContainingGroupId)))
                    End If
                End If
            Next
            migrationInfo.MappingGroupOldIdNewId = mappingGroupOldIdNewId
        End If

    End Sub


    ''' <summary>
    ''' Adds tag conditions to group filters. Column 0 of each row is the old group ID and
    ''' column 1 the old tag ID. All tags of one group end up in a single condition with a
    ''' contains-one operator, so a group linked to tags A and B matches contacts that have A or
    ''' B.
    ''' </summary>
    Private Sub ConvertAppro7GroupTagMapping(manifest As IManifest, migrationInfo As migrationInfo, v As ValidationResult)

        Dim appro7TagContactKeyImportController As New ImportAppro7Controller(Path, ImportAppro7Controller.Appro7ImportType.GroupsTagMap)
        Dim dtGroupTag As DataTable = appro7TagContactKeyImportController.GetDatatable()
        v.Add(appro7TagContactKeyImportController.ValidationResult)
        If v.Valid Then
            Dim entityRepo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(manifest)
            Dim entityfilterinfo As New Dictionary(Of EntityFilter, TagProperty)
            For Each appro7GroupTagRow As DataRow In dtGroupTag.Rows
                ' Rows whose group was not imported are skipped entirely and add no rule.
                If migrationInfo.MappingGroupOldIdNewId.ContainsKey(appro7GroupTagRow(0)) Then
                    Dim OldTagId As Integer = appro7GroupTagRow(1)
                    Dim hasValidtag As Boolean = False
                    If migrationInfo.mappingTagOldIdNewId.ContainsKey(OldTagId) Then
                        hasValidtag = True
                    Else
                        hasValidtag = False
                        v.Rules.Add(New ValidationRuleWarning(My.Resources.LangResource.APPro7Conversion, String.Format(My.Resources.LangResource.TagMappingTheGivenKey0WasNotPresentInTheDictionaryMappingTagOldIdNewId, OldTagId)))
                    End If

                    Dim OldGroupId As Integer = appro7GroupTagRow(0)
                    Dim hasValidGroup As Boolean = False
                    If migrationInfo.MappingGroupOldIdNewId.ContainsKey(OldGroupId) Then
                        hasValidGroup = True
                    Else
                        hasValidGroup = False
                        v.Rules.Add(New ValidationRuleWarning(My.Resources.LangResource.APPro7Conversion, String.Format(My.Resources.LangResource.TagMappingTheGivenKey0WasNotPresentInTheDictionaryMappingGroupOldIdNewId, OldGroupId)))
                    End If

                    ' Only when both IDs resolve is the filter loaded, through the ID of the
                    ' node saved during the group step.
                    If hasValidGroup And hasValidtag Then
                        Dim groupTag As Tag = migrationInfo.mappingTagOldIdNewId(appro7GroupTagRow(1))
                        Dim groupFilter As EntityFilter = entityRepo.GetBy(CType(migrationInfo.MappingGroupOldIdNewId(appro7GroupTagRow(0)), StaticEntityBase).Id)


                        Dim groupTagProperty As TagProperty
                        ' The dictionary is keyed by the filter object GetBy returns, and the
                        ' first tag for a filter creates the condition. Later tags for the
                        ' same filter are only appended to the tag list of that same property.
                        If entityfilterinfo.ContainsKey(groupFilter) Then
                            groupTagProperty = entityfilterinfo(groupFilter)
                        Else
                            groupTagProperty = New TagProperty()
                            groupTagProperty.Operator = New TagContainsOneOperator
                            Dim tagCondition = New Condition
                            tagCondition.EntityProperty = groupTagProperty
                            groupFilter.ConditionRoot.Conditions.Add(tagCondition)

                        End If
                        groupTagProperty.TagOperator.Tags.Add(groupTag)
                        If Not entityfilterinfo.ContainsKey(groupFilter) Then
                            entityfilterinfo.Add(groupFilter, groupTagProperty)
                        End If
                    End If
                End If
            Next

            ' Filters are saved once each after all rows are handled, not once per row.
            For Each kvp As KeyValuePair(Of EntityFilter, TagProperty) In entityfilterinfo
                entityRepo.Save(kvp.Key)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Works the same way as the group tag step but reads categories. Because it keeps its own
    ''' dictionary, a group that has both tags and categories ends up with two separate
    ''' contains-one conditions in its condition root.
    ''' </summary>
    Private Sub ConvertAppro7GroupCategoryMapping(manifest As IManifest, migrationInfo As migrationInfo, v As ValidationResult)

        Dim appro7TagContactKeyImportController As New ImportAppro7Controller(Path, ImportAppro7Controller.Appro7ImportType.GroupsCategoryMap)
        Dim dtGroupTag As DataTable = appro7TagContactKeyImportController.GetDatatable()
        v.Add(appro7TagContactKeyImportController.ValidationResult)
        If v.Valid Then
            Dim entityRepo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(manifest)
            Dim entityfilterinfo As New Dictionary(Of EntityFilter, TagProperty)
            For Each appro7GroupTagRow As DataRow In dtGroupTag.Rows
                If migrationInfo.MappingGroupOldIdNewId.ContainsKey(appro7GroupTagRow(0)) Then
                    Dim OldTagId As Integer = appro7GroupTagRow(1)
                    Dim hasValidtag As Boolean = False
                    If migrationInfo.mappingCategoryOldIdNewId.ContainsKey(OldTagId) Then
                        hasValidtag = True
                    Else
                        hasValidtag = False
                        v.Rules.Add(New ValidationRuleWarning(My.Resources.LangResource.APPro7Conversion, String.Format(My.Resources.LangResource.CategoryMappingTheGivenKey0WasNotPresentInTheDictionaryMappingCategoryOldIdNewId, OldTagId)))
                    End If

                    Dim OldGroupId As Integer = appro7GroupTagRow(0)
                    Dim hasValidGroup As Boolean = False
                    If migrationInfo.MappingGroupOldIdNewId.ContainsKey(OldGroupId) Then
                        hasValidGroup = True
                    Else
                        hasValidGroup = False
                        v.Rules.Add(New ValidationRuleWarning(My.Resources.LangResource.APPro7Conversion, String.Format(My.Resources.LangResource.CategoryMappingTheGivenKey0WasNotPresentInTheDictionaryMappingGroupOldIdNewId, OldGroupId)))
                    End If

                    ' The category is looked up in mappingCategoryOldIdNewId, which the
                    ' category step filled.
                    If hasValidGroup And hasValidtag Then
                        Dim Category As Tag = migrationInfo.mappingCategoryOldIdNewId(appro7GroupTagRow(1))
                        Dim groupFilter As EntityFilter = entityRepo.GetBy(CType(migrationInfo.MappingGroupOldIdNewId(appro7GroupTagRow(0)), StaticEntityBase).Id)

                        Dim CategoryProperty As TagProperty
                        If entityfilterinfo.ContainsKey(groupFilter) Then
                            CategoryProperty = entityfilterinfo(groupFilter)
                        Else
                            CategoryProperty = New TagProperty()
                            CategoryProperty.Operator = New TagContainsOneOperator
                            Dim categoryCondition = New Condition
                            categoryCondition.EntityProperty = CategoryProperty
                            groupFilter.ConditionRoot.Conditions.Add(categoryCondition)
                        End If
                        CategoryProperty.TagOperator.Tags.Add(Category)
                        If Not entityfilterinfo.ContainsKey(groupFilter) Then
                            entityfilterinfo.Add(groupFilter, CategoryProperty)
                        End If
                    End If
                End If
            Next

            For Each kvp As KeyValuePair(Of EntityFilter, TagProperty) In entityfilterinfo
                entityRepo.Save(kvp.Key)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Turns the stored group criteria into field conditions on the group filters. Column 1 is
    ''' the old group ID, column 3 the source field name, column 4 the operator code, column 5 a
    ''' value count and column 6 the value. Operators with several values spread them over
    ''' consecutive rows, and this method skips those rows after consuming them.
    ''' </summary>
    Private Sub ConvertAppro7GroupCritereaMapping(manifest As IManifest, migrationInfo As migrationInfo, v As ValidationResult)
        Dim appro7CriteriaImportController As New ImportAppro7Controller(Path, ImportAppro7Controller.Appro7ImportType.GroupsCriteria)
        Dim dtCriteria As DataTable = appro7CriteriaImportController.GetDatatable()
        v.Add(appro7CriteriaImportController.ValidationResult)

        If v.Valid Then
            ' Source field names map to target fields by database column. GetField runs for
            ' every entry up front, so a manifest missing any of these columns throws here,
            ' before any criteria row is read.
            Dim appro7MappingFields As New Dictionary(Of String, IBaseFieldDefinition) From {
                {"Modified", Me.GetField(manifest, "modified")},
                {"Firstname", Me.GetField(manifest, "firstname")},
                {"Middlename", Me.GetField(manifest, "middlename")},
                {"Lastname", Me.GetField(manifest, "lastname")},
                {"Initials", Me.GetField(manifest, "initials")},
                {"Title", Me.GetField(manifest, "title")},
                {"Nationality", Me.GetField(manifest, "nationality")},
                {"BirthDate", Me.GetField(manifest, "birthdate")},
                {"Anniversary", Me.GetField(manifest, "anniversary")},
                {"BirthCountry", Me.GetField(manifest, "birthcountry")},
                {"BirthPlace", Me.GetField(manifest, "birthtown")},
                {"Age", Me.GetField(manifest, "age")},
                {"Gender", Me.GetField(manifest, "sex")},
                {"Phone", Me.GetField(manifest, "phone")},
                {"Mobile", Me.GetField(manifest, "mobile")},
                {"Fax", Me.GetField(manifest, "fax")},
                {"Website", Me.GetField(manifest, "website")},
                {"IM", Me.GetField(manifest, "im")},
                {"Comment", Me.GetField(manifest, "comment")},
                {"IsFavorite", Me.GetField(manifest, "isFavorite")},
                {"Picture.Picture", Me.GetField(manifest, "passportPhotograph")},
                {"DefaultAddress.Street", Me.GetField(manifest, "addressStreet")},
                {"DefaultAddress.Number", Me.GetField(manifest, "addressNumber")},
                {"DefaultAddress.Postal", Me.GetField(manifest, "addressPostal")},
                {"DefaultAddress.City", Me.GetField(manifest, "addressCity")},
                {"DefaultAddress.Region", Me.GetField(manifest, "addressRegion")},
                {"DefaultAddress.Country", Me.GetField(manifest, "addressCountry")},
                {"DefaultAddress.PostOffice", Me.GetField(manifest, "addressPostbox")},
                {"DefaultAddress.AdditionalInfo", Me.GetField(manifest, "addressExtra")},
                {"DefaultEmail.Email", Me.GetField(manifest, "email")},
                {"DefaultJob.Title", Me.GetField(manifest, "workTitle")},
                {"DefaultJob.Department", Me.GetField(manifest, "workDepartment")},
                {"DefaultJob.Description", Me.GetField(manifest, "workJobDescription")},
                {"DefaultJob.Phone", Me.GetField(manifest, "workPhoneDirect")},
                {"DefaultJob.Mobile", Me.GetField(manifest, "workPhoneMobile")},
                {"DefaultJob.Email.Email", Me.GetField(manifest, "workEmailDirect")},
                {"DefaultJob.Company.Name", Me.GetField(manifest, "workCompany")},
                {"DefaultJob.Company.Branche", Me.GetField(manifest, "workBranche")}
            }
            Dim entityRepo As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(manifest)
            ' ikey rises by one for every row, including skipped ones, so it always equals the
            ' index of dr. amountToProcess starts at the Integer default of 0 and counts the
            ' following rows still to skip.
            Dim ikey As Integer = 0
            Dim amountToProcess As Integer
            For Each dr As DataRow In dtCriteria.Rows
                If amountToProcess = 0 Then
                    Try

                        ' A row is converted only when its field name is mapped and its group
                        ' was imported. Otherwise nothing is added for it. In that case the
                        ' skip count is not set either, so its follow-up value rows are then
                        ' read as criteria of their own.
                        If appro7MappingFields.ContainsKey(dr(3).ToString()) And migrationInfo.MappingGroupOldIdNewId.ContainsKey(CInt(dr(1))) Then

                            Dim field = appro7MappingFields(dr(3).ToString())
                            Dim groupFilter = entityRepo.GetBy(CType(migrationInfo.MappingGroupOldIdNewId(CInt(dr(1))), StaticEntityBase).Id)
                            Dim criteriaCondition As New Condition
                            Dim fieldProperty As New Properties.FieldProperty With {.Field = field}
                            Dim operatorToSet As IOperator = Nothing
                            Dim continueAndCommit As Boolean = False
                            Dim operatorType As Integer = CInt(dr(4))

                            ' String and text fields support codes 0 to 5 and the list codes
                            ' 11 and 12. Any other code leaves continueAndCommit False, so no
                            ' condition is added, although the filter is still saved below.
                            If TypeOf field Is StringFieldDefinition Or TypeOf field Is TextFieldDefinition Then
                                Select Case operatorType
                                    Case 0 'equals
                                        Dim op = New StringFieldEqualsOperator
                                        op.Value = dr(6).ToString()
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 1 'not equals
                                        Dim op = New StringFieldNotEqualsOperator
                                        op.Value = dr(6).ToString()
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 2 'like
                                        Dim op = New StringFieldLikeOperator
                                        op.Value = dr(6).ToString()
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 3 'Not like
                                        Dim op = New StringFieldNotLikeOperator
                                        op.Value = dr(6).ToString()
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 4 'is null
                                        Dim op = New StringFieldIsNullOperator
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 5 'is not null
                                        Dim op = New StringFieldIsNotNullOperator
                                        operatorToSet = op
                                        continueAndCommit = True

                                    ' The In list reads column 6 from this row and the next
                                    ' count minus 1 rows. For example, a count of 3 at row 5
                                    ' takes rows 5, 6 and 7 and sets the skip to 2, so rows 6
                                    ' and 7 only count the skip down and row 8 is the next
                                    ' criterion. A count of 0 adds no values, and the skip
                                    ' clamps to 0.
                                    Case 11 'In 
                                        Dim op = New StringFieldInOperator
                                        Dim amountOfCriteria As Integer = CInt(dr(5))
                                        For j As Integer = ikey To ikey + amountOfCriteria - 1
                                            op.Values.Add(dtCriteria.Rows(j)(6).ToString())
                                        Next
                                        amountToProcess = Math.Max(amountOfCriteria - 1, 0)
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 12 'Not in 
                                        Dim op = New StringFieldNotInOperator

                                        Dim amountOfCriteria As Integer = CInt(dr(5))
                                        For j As Integer = ikey To ikey + amountOfCriteria - 1
                                            op.Values.Add(dtCriteria.Rows(j)(6).ToString())
                                        Next
                                        amountToProcess = Math.Max(amountOfCriteria - 1, 0)
                                        operatorToSet = op
                                        continueAndCommit = True
                                End Select

                            ElseIf TypeOf field Is AgeFieldDefinition Or TypeOf field Is IdFieldDefinition Then
                                Select Case operatorType
                                    Case 0 'equals
                                        Dim op = New IntegerFieldEqualsOperator
                                        op.Value = CInt(dr(6))
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 1 'not equals
                                        Dim op = New IntegerFieldNotEqualsOperator
                                        op.Value = CInt(dr(6))
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 6 'greater than
                                        Dim op = New IntegerFieldGreaterThanOperator
                                        op.Value = CInt(dr(6))
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 7 'greater equals than
                                        Dim op = New IntegerFieldGreaterEqualsThanOperator
                                        op.Value = CInt(dr(6))
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 8 'lesser than
                                        Dim op = New IntegerFieldLesserThanOperator
                                        op.Value = CInt(dr(6))
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 9 'lesser equal than
                                        Dim op = New IntegerFieldLesserEqualsThanOperator
                                        op.Value = CInt(dr(6))
                                        operatorToSet = op
                                        continueAndCommit = True
                                End Select

                            ElseIf TypeOf field Is PictureFieldDefinition Then
                                Select Case operatorType
                                    Case 4 'is null
                                        Dim op = New StringFieldIsNullOperator
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 5 'is not null
                                        Dim op = New StringFieldIsNotNullOperator
                                        operatorToSet = op
                                        continueAndCommit = True
                                End Select

                            ElseIf TypeOf field Is DateFieldDefinition Or TypeOf field Is ModifiedFieldDefinition Or TypeOf field Is AnniversaryFieldDefinition Then
                                Select Case operatorType
                                    ' Codes 2, 3, 11 and 12 are matched on purpose and do
                                    ' nothing. No condition is added for them, but the filter
                                    ' is still saved.
                                    Case 2, 3, 11, 12

                                    Case 0 'equals
                                        Dim op = New DateFieldEqualsOperator
                                        op.Value = CDate(dr(6))
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 1 'not equals
                                        Dim op = New DateFieldNotEqualsOperator
                                        op.Value = CDate(dr(6))
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 4 'is null
                                        Dim op = New DateFieldIsNullOperator
                                        operatorToSet = op
                                        continueAndCommit = True

                                    Case 5 'is not null
                                        Dim op = New DateFieldIsNotNullOperator
                                        operatorToSet = op
                                        continueAndCommit = True

                                    ' The lower limit comes from this row and the upper limit
                                    ' from the next row, which is then skipped once. For
                                    ' example, a Between at row 4 reads rows 4 and 5 and
                                    ' resumes at row 6. A Between in the last row makes
                                    ' Rows(ikey + 1) throw, and the Catch records that.
                                    Case 10 'Between
                                        Dim op = New DateFieldBetweenOperator With {.ValueLowerLimit = CDate(dr(6)), .ValueUpperLimit = CDate(dtCriteria.Rows(ikey + 1)(6))}
                                        amountToProcess = 1
                                        operatorToSet = op
                                        continueAndCommit = True

                                    ' Offsets run from 0 up to the absolute day count, so a
                                    ' value of 30 or of -30 both give the range 0 to 30 days.
                                    Case 13  'Within (num days)
                                        Dim op = New DateFieldRelativeBetweenOperator With {.OffsetLowerLimit = 0, .OffsetUpperLimit = Math.Abs(CInt(dr(6)))}
                                        operatorToSet = op
                                        continueAndCommit = True

                                    ' The mirrored range: a value of 30 gives offsets -30 to
                                    ' 0, whatever sign was stored.
                                    Case 14  'Over (num days)
                                        Dim op = New DateFieldRelativeBetweenOperator With {.OffsetLowerLimit = Math.Abs(CInt(dr(6))) * -1, .OffsetUpperLimit = 0}
                                        operatorToSet = op
                                        continueAndCommit = True

                                    ' The lower offset comes from this row, negated, and the
                                    ' upper offset from the next row, which is skipped. For
                                    ' example, values 10 and 20 give the range -10 to 20.
                                    Case 15  'Between (num days)
                                        Dim op = New DateFieldRelativeBetweenOperator With {.OffsetLowerLimit = Math.Abs(CInt(dr(6))) * -1, .OffsetUpperLimit = Math.Abs(CInt(dtCriteria.Rows(ikey + 1)(6)))}
                                        amountToProcess = 1
                                        operatorToSet = op
                                        continueAndCommit = True
                                End Select

                            ElseIf TypeOf field Is BooleanFieldDefinition Then
                                Select Case operatorType
                                    Case 0 'equals
                                        Dim value As Boolean = CBool(dr(6))
                                        If value Then
                                            operatorToSet = New BooleanFieldIsTrueOperator()
                                        Else
                                            operatorToSet = New BooleanFieldIsFalseOperator()
                                        End If
                                        continueAndCommit = True

                                    Case 1 'not equals
                                        Dim value As Boolean = CBool(dr(6))
                                        If value Then
                                            operatorToSet = New BooleanFieldIsFalseOperator()
                                        Else
                                            operatorToSet = New BooleanFieldIsTrueOperator()
                                        End If
                                        continueAndCommit = True
                                End Select

                            ElseIf TypeOf field Is EnumFieldDefinition Then
                                ' Enum criteria are only reported. continueAndCommit stays
                                ' False, so the filter is saved unchanged.
                                v.Rules.Add(New ValidationRuleWarning(My.Resources.LangResource.APPro7Conversion, String.Format(My.Resources.LangResource.EnumCriteriaOnFilter0IsNotConvertedThisIsNotSupported, groupFilter.Name)))

                            Else
                                ' Any other field type throws. The Catch below turns this into
                                ' a failed rule for the row, and the loop goes on with the
                                ' next row.
                                Throw New NotImplementedException(String.Format("Field type {0} is not implemented", field.GetType().Name()))
                            End If


                            ' The condition is attached only when an operator was built. The
                            ' save after it runs in every case where the row passed the check
                            ' above.
                            If continueAndCommit Then
                                fieldProperty.Operator = operatorToSet
                                criteriaCondition.EntityProperty = fieldProperty
                                groupFilter.ConditionRoot.Conditions.Add(criteriaCondition)
                            End If

                            entityRepo.Save(groupFilter)

                        End If
                    Catch ex As Exception
                        ' Errors from one criteria row, such as bad conversions or lookups,
                        ' are added as failed rules with the exception, and the loop
                        ' continues. The skip count keeps whatever value had been set before
                        ' the error.
                        v.Rules.Add(New ValidationRuleFailed(My.Resources.LangResource.APPro7Conversion, My.Resources.LangResource.ErrorDuringConvertingOfCriteria, ex))
                    End Try

                Else
                    ' A value row already consumed by an In, Not in or Between operator is
                    ' counted off here without being read.
                    amountToProcess -= 1
                End If
                ikey += 1
            Next
        End If
    End Sub

    ''' <summary>
    ''' Pairs a field, found by its database column, with a column index in the contacts table.
    ''' Single throws if no field or more than one field has that column, so a manifest that
    ''' lacks a field stops the import at this call.
    ''' </summary>
    Private Sub AddMapping(manifest As IManifest, mapping As List(Of KeyValuePair(Of FieldDefinition.IBaseFieldDefinition, Integer)), datbaseColumn As String, index As Integer)
        mapping.Add(New KeyValuePair(Of FieldDefinition.IBaseFieldDefinition, Integer)(manifest.EntityDefinition.Fields.Single(Function(x) x.DatabaseColumn = datbaseColumn), index))
    End Sub

    ''' <summary>
    ''' Uses the same Single lookup as AddMapping, with the same throw on zero or several
    ''' matches. It serves the country step and the criteria map.
    ''' </summary>
    Private Function GetField(manifest As IManifest, datbaseColumn As String) As FieldDefinition.IBaseFieldDefinition
        Return manifest.EntityDefinition.Fields.Single(Function(x) x.DatabaseColumn = datbaseColumn)
    End Function

    ''' <summary>
    ''' Shared state passed through the conversion steps. The contacts table and contact mapping
    ''' are set by the worker, the tag and category mappings by their own steps, and the group
    ''' mapping by the group step. Each field is Nothing until its step has run.
    ''' </summary>
    Private Class migrationInfo
        Public MappingContactOldIdNewId As Dictionary(Of Integer, Integer)
        Public mappingTagOldIdNewId As Dictionary(Of Integer, Tag)

        Public mappingCategoryOldIdNewId As Dictionary(Of Integer, Tag)
        Public MappingGroupOldIdNewId As Dictionary(Of Integer, FilterTreeNode)
        Public DtContacts As DataTable

    End Class
End Class
