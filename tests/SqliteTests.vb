Imports System.Data.SQLite
Imports System.IO
Imports System.Reflection.Emit
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.FilterTree
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Loader.Entity
Imports Xunit

''' <summary>
''' The SQLite engine (028) as the programs join it through LanviRio.DAL.Factory, on real .dbx1
''' files in a temporary folder: a database is created from a manifest, opened again (connection,
''' manifest checksum and scheme checks), records are saved, tagged, filtered and deleted, a filter
''' is saved and read back, the file is backed up, and an older database is migrated.
''' </summary>
Public Class SqliteTests
    Implements IDisposable

    Private ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "LanviRioSqliteTests_" & Guid.NewGuid().ToString("N"))

    Private Const EntityXml As String =
        "<entity name=""Person"" nameplural=""Persons"" databasetable=""tbl_persons"" displaynamefieldid=""3"">" &
        "<category id=""1"" name=""General"" order=""1""/>" &
        "<list id=""1"" name=""Colors"" databasetable=""tbl_enum_colors""><item key=""1"" value=""Red""/><item key=""2"" value=""Blue""/></list>" &
        "<fields>" &
        "<idfielddefinition id=""1"" name=""Id"" databasecolumn=""id"" order=""1"" categoryid=""1"" defaultcolumnwidth=""50""/>" &
        "<modifiedfielddefinition id=""2"" name=""Modified"" databasecolumn=""modified"" order=""2"" categoryid=""1"" defaultcolumnwidth=""90""/>" &
        "<stringfielddefinition id=""3"" name=""Name"" databasecolumn=""name"" order=""3"" categoryid=""1"" defaultcolumnwidth=""90"" maxlenght=""50""/>" &
        "<integerfielddefinition id=""4"" name=""Age"" databasecolumn=""age"" order=""4"" categoryid=""1"" defaultcolumnwidth=""90""/>" &
        "<datefielddefinition id=""5"" name=""Birthday"" databasecolumn=""birthday"" order=""5"" categoryid=""1"" defaultcolumnwidth=""90""/>" &
        "<enumfielddefinition id=""6"" name=""Color"" databasecolumn=""color"" order=""6"" categoryid=""1"" defaultcolumnwidth=""90"" defaultvaluekey=""1"" enumlistid=""1""/>" &
        "</fields></entity>"

    Public Sub New()
        Directory.CreateDirectory(TempDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SQLiteConnection.ClearAllPools()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        Directory.Delete(TempDir, True)
    End Sub

    Private Shared Sub AssertValid(result As ValidationResult)
        Dim failed = result.Rules.Where(Function(r) TypeOf r Is ValidationRuleFailed).Select(Function(r) r.ToString())
        Assert.True(result.Valid, String.Join(Environment.NewLine, failed))
    End Sub

    Private Shared Function RawManifest(schemeVersion As Integer) As String
        Return "<?xml version=""1.0"" encoding=""utf-16""?>" &
            $"<manifest id=""6f1d3a52-2f0e-4a8e-9a55-6c1c2d3e4f50"" schemeversion=""{schemeVersion}""><mainformtoolbaritems/><entities>" &
            EntityXml & "</entities></manifest>"
    End Function

    ''' <summary>
    ''' Creates a new .dbx1 database for the manifest as DatabaseController does: the connection
    ''' the new-database dialog builds, then the engine's creator.
    ''' </summary>
    Private Function CreateDatabase(fileName As String) As SmallManifest
        Dim path As String = IO.Path.Combine(TempDir, fileName)
        Dim connection As New DAL.SQLite.DatabaseConnection(New DAL.SQLite.DatabaseConnectionInfo(path))
        Dim manifest As New SmallManifest(connection, RawManifest(11), 11)
        Dim result As New ValidationResult
        Factory.GetDatabaseCreatorInstance(manifest).CreateDatabase(result)
        AssertValid(result)
        Assert.True(File.Exists(path))
        Return manifest
    End Function

    ''' <summary>
    ''' Opens an existing file as DatabaseController.OpenDatabase and the manifest loader do: file
    ''' checks, stored manifest with its checksum, then the database checks against the manifest.
    ''' </summary>
    Private Function OpenDatabase(path As String) As SmallManifest
        Dim result As New ValidationResult
        Dim loader As IDatabaseConnectionLoader = Factory.GetDatabaseConnectionLoaderInstance(path)
        loader.TryGetDatabaseConnection(result)
        AssertValid(result)
        Dim manifestLoader As IDatabaseManifestLoader = Factory.GetDatabaseManifestLoaderInstance(loader.DatabaseConnection)
        manifestLoader.TryGetManifestXml(result)
        AssertValid(result)
        Dim version As Integer = CInt(LoadXml(manifestLoader.ManifestXml).SelectSingleNode("/manifest/@schemeversion").Value)
        Dim manifest As New SmallManifest(loader.DatabaseConnection, manifestLoader.ManifestXml, version)
        If version = 11 Then
            Factory.GetDatabaseValidationInstance(manifest).Validate(result)
            AssertValid(result)
        End If
        Return manifest
    End Function

    Private Shared Function Names(result As EntityDataReaderResult(Of DynamicEntityBase), nameProperty As Reflection.PropertyInfo) As String
        Return String.Join(",", result.Entities.Select(Function(e) CStr(nameProperty.GetValue(e))).OrderBy(Function(n) n))
    End Function

    <Fact>
    Public Sub CreatesOpensSavesTagsFiltersDeletesAndBacksUp()
        Dim created As SmallManifest = CreateDatabase("persons.dbx1")
        Dim manifest As SmallManifest = OpenDatabase(created.DatabaseConnection.Path)
        Factory.GetDatabaseSessionInstance(manifest).OpenSession()
        Try
            Dim props = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(manifest.EntityType)
            Dim nameProperty As Reflection.PropertyInfo = props(3).PropertyInfo
            Dim repository As IEntityRepository = Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType)
            Dim tags As Tag.ITagRepository = Factory.GetTagRepositoryInstance(manifest)

            ' save records, two of them tagged
            Dim vip As New Tag.Tag With {.Name = "VIP"}
            tags.Save(vip)
            Assert.True(vip.Id > 0)
            Dim people As New Dictionary(Of String, DynamicEntityBase)
            For Each person In {("Anna", 25), ("Bert", 40), ("Alice", 35), ("Carl", 50)}
                Dim ent As DynamicEntityBase = manifest.GetNewEntity()
                nameProperty.SetValue(ent, person.Item1)
                props(4).PropertyInfo.SetValue(ent, person.Item2)
                If person.Item2 >= 40 Then ent.Tags.Add(vip)
                repository.Save(ent)
                Assert.True(ent.GetId() > 0)
                people.Add(person.Item1, ent)
            Next
            Assert.Equal("Alice,Anna,Bert,Carl", Names(repository.GetAll(100), nameProperty))
            Assert.Equal("VIP", tags.GetByEntity(people("Carl")).Single().Name)
            Assert.Empty(tags.GetByEntity(people("Anna")))

            ' a filter: name like 'A%' and age > 30
            Dim tree As Filter.IFilterTreeNodeRepository = Factory.GetFilterTreeNodeRepositoryInstance(manifest)
            Dim filters As Filter.IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(manifest)
            Dim andNode As New FilterTreeNode(Filter.Filter.FilterType.Filter, 0) With {.Name = "A older than 30"}
            tree.Save(andNode)
            Dim andFilter As Filter.EntityFilter = filters.GetBy(andNode.Id)
            andFilter.ConditionRoot = New ConditionContainer With {.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.And}
            andFilter.ConditionRoot.Conditions.Add(FieldCondition(manifest, 3, New StringFieldLikeOperator With {.Value = "A%"}))
            andFilter.ConditionRoot.Conditions.Add(FieldCondition(manifest, 4, New IntegerFieldGreaterThanOperator With {.Value = 30}))
            filters.Save(andFilter)
            Assert.Equal("Alice", Names(repository.GetBy(andFilter, 100), nameProperty))

            ' a filter: tagged VIP, or (age between 20 and 30 and name in Anna, Zed)
            Dim orNode As New FilterTreeNode(Filter.Filter.FilterType.Filter, 0) With {.Name = "VIP or young Anna"}
            tree.Save(orNode)
            Dim orFilter As Filter.EntityFilter = filters.GetBy(orNode.Id)
            orFilter.ConditionRoot = New ConditionContainer With {.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.Or}
            Dim tagOperator As New TagContainsOneOperator
            tagOperator.Tags.Add(vip)
            orFilter.ConditionRoot.Conditions.Add(New Condition With {.EntityProperty = New TagProperty With {.Operator = tagOperator}})
            Dim young As New ConditionContainer With {.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.And}
            young.Conditions.Add(FieldCondition(manifest, 4, New IntegerFieldBetweenOperator With {.ValueLowerLimit = 20, .ValueUpperLimit = 30}))
            Dim inOperator As New StringFieldInOperator
            inOperator.Values.Add("Anna")
            inOperator.Values.Add("Zed")
            young.Conditions.Add(FieldCondition(manifest, 3, inOperator))
            orFilter.ConditionRoot.ConditionContainers.Add(young)
            filters.Save(orFilter)
            Assert.Equal("Anna,Bert,Carl", Names(repository.GetBy(orFilter, 100), nameProperty))

            ' the saved filter reads back with its containers, operators and values
            Dim reloaded As Filter.EntityFilter = filters.GetBy(orNode.Id)
            Assert.Equal(ConditionContainer.ConditionsOperatorEnum.Or, reloaded.ConditionRoot.ConditionsOperator)
            Dim reloadedTag = Assert.IsType(Of TagContainsOneOperator)(reloaded.ConditionRoot.Conditions.Single().EntityProperty.Operator)
            Assert.Equal(vip.Id, reloadedTag.Tags.Single().Id)
            Dim reloadedYoung As ConditionContainer = reloaded.ConditionRoot.ConditionContainers.Single()
            Assert.Equal(ConditionContainer.ConditionsOperatorEnum.And, reloadedYoung.ConditionsOperator)
            Dim between = Assert.IsType(Of IntegerFieldBetweenOperator)(reloadedYoung.Conditions.First().EntityProperty.Operator)
            Assert.Equal(20, between.ValueLowerLimit)
            Assert.Equal(30, between.ValueUpperLimit)
            Dim reloadedIn = Assert.IsType(Of StringFieldInOperator)(reloadedYoung.Conditions.Last().EntityProperty.Operator)
            Assert.Equal({"Anna", "Zed"}, reloadedIn.Values.ToArray())
            Assert.Equal("Anna,Bert,Carl", Names(repository.GetBy(reloaded, 100), nameProperty))

            ' untag and delete
            people("Bert").Tags.Remove(people("Bert").Tags.Single())
            repository.Save(people("Bert"))
            repository.Delete(people("Anna"))
            Assert.False(repository.Exists(people("Anna").GetId()))
            Assert.Equal("Alice,Bert,Carl", Names(repository.GetAll(100), nameProperty))
            Assert.Equal("Carl", Names(repository.GetBy(reloaded, 100), nameProperty))
        Finally
            Factory.GetDatabaseSessionInstance(manifest).CloseSession()
        End Try

        ' backup: the engine copies the whole file, which opens as a database of its own
        Dim backupFolder As String = Path.Combine(TempDir, "backup")
        Directory.CreateDirectory(backupFolder)
        Dim backupResult As New ValidationResult
        Factory.GetDatabaseBackupInstance(manifest.DatabaseConnection).BackupDatabase(backupFolder, backupResult)
        AssertValid(backupResult)
        Dim copy As SmallManifest = OpenDatabase(Path.Combine(backupFolder, "DatabaseBackup.dbx1"))
        Dim copyProps = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(copy.EntityType)
        Assert.Equal("Alice,Bert,Carl", Names(Factory.GetEntityRepositoryInstance(copy, copy.EntityType).GetAll(100), copyProps(3).PropertyInfo))
    End Sub

    <Fact>
    Public Sub OlderDatabaseMigrates()
        ' a scheme version 9 database: the two tables of version 10 missing, the manifest saying 9
        Dim created As SmallManifest = CreateDatabase("old.dbx1")
        Using connection As New SQLiteConnection(created.DatabaseConnection.ConnectionString)
            connection.Open()
            Dim oldManifest As String = RawManifest(9)
            Using command As New SQLiteCommand("DROP TABLE tbl_export_word_field_merge; DROP TABLE tbl_export_email_smtp; UPDATE tbl_manifest SET Manifest=@manifest, Checksum=@checksum;", connection)
                command.Parameters.AddWithValue("@manifest", oldManifest)
                command.Parameters.AddWithValue("@checksum", ChecksumHelper.GetHash(oldManifest))
                command.ExecuteNonQuery()
            End Using
        End Using

        Dim old As SmallManifest = OpenDatabase(created.DatabaseConnection.Path)
        Assert.Equal(9, old.SchemeVersion)
        Dim result As New ValidationResult
        Factory.GetMigrationControllerInstance(old).Migrate(result)
        AssertValid(result)

        Dim migrated As SmallManifest = OpenDatabase(created.DatabaseConnection.Path)
        Assert.Equal(11, migrated.SchemeVersion)
        Dim toolbars As XmlNodeList = LoadXml(migrated.ManifestRawContents).SelectNodes("/manifest/mainformtoolbaritems/mainformtoolbar")
        Assert.Equal(3, toolbars.Count)
        Assert.Empty(Factory.GetExportWordFieldMergeRepositoryInstance(migrated).GetAll())
        Assert.Empty(Factory.GetExportEmailSmtpRepositoryInstance(migrated).GetAll())
    End Sub

    Private Shared Function LoadXml(text As String) As XmlDocument
        Dim doc As New XmlDocument
        doc.LoadXml(text)
        Return doc
    End Function

    Private Shared Function FieldCondition(manifest As IManifest, fieldId As Integer, op As IOperator) As Condition
        Return New Condition With {.EntityProperty = New FieldProperty With {.Field = manifest.EntityDefinition.FieldIdDict(fieldId), .Operator = op}}
    End Function

    ''' <summary>
    ''' The manifest of one entity as the manifest loader (017) builds it from the entity element,
    ''' with the record type made by 005.
    ''' </summary>
    Private Class SmallManifest
        Implements IManifest

        Private _EntityType As Type
        Private _EntityCreator As IEntityCreator

        Public Sub New(connection As IDatabaseConnection, rawContents As String, schemeVersion As Integer)
            _DatabaseConnection = connection
            _ManifestRawContents = rawContents
            _SchemeVersion = schemeVersion
            Dim doc As New XmlDocument
            doc.LoadXml(EntityXml)
            Dim root As XmlNode = doc.DocumentElement
            Dim cats As New Dictionary(Of Integer, IFieldCategoryDefinition)
            Dim category As New FieldCategoryDefinition(root.SelectSingleNode("category"))
            cats.Add(category.Id, category)
            Dim listNode As XmlNode = root.SelectSingleNode("list")
            Dim items = From n As XmlNode In listNode.SelectNodes("item") Select New EnumFieldItem(n)
            Dim list As New EnumFieldList(listNode, items.ToList())
            Dim lists As New Dictionary(Of Integer, EnumFieldList) From {{list.Id, list}}
            Dim fields As New Dictionary(Of String, IBaseFieldDefinition)
            For Each n As XmlNode In root.SelectSingleNode("fields").ChildNodes
                Dim f As IBaseFieldDefinition
                Select Case n.Name
                    Case "idfielddefinition" : f = New IdFieldDefinition(n, cats)
                    Case "modifiedfielddefinition" : f = New ModifiedFieldDefinition(n, cats)
                    Case "stringfielddefinition" : f = New StringFieldDefinition(n, cats)
                    Case "integerfielddefinition" : f = New IntegerFieldDefinition(n, cats)
                    Case "datefielddefinition" : f = New DateFieldDefinition(n, cats)
                    Case Else : f = New EnumFieldDefinition(n, cats, lists)
                End Select
                fields.Add(f.Name, f)
            Next
            Dim columns As New XmlDocument
            columns.LoadXml("<defaultcolumns sortcolumnindex=""0"" sortorder=""0"" rowheight=""20""><column order=""1"" fieldid=""3"" width=""150""/></defaultcolumns>")
            Dim defaultColumns As New EntityListColumnCollectionStatic(columns.DocumentElement, columns.DocumentElement.SelectNodes("*"), fields.Values)
            _EntityDefinition = New EntityDefinition.EntityDefinition(root, fields.Values.ToList(), cats.Values.ToList(), defaultColumns,
                                                                     New List(Of EntityAction.IEntityActionDefinition), New List(Of Summary.ISummaryControl))
            _EnumLists = lists.Values
            GetNewEntity().Dispose()
        End Sub

        Public Function GetNewEntity() As DynamicEntityBase Implements IManifest.GetNewEntity
            If _EntityType Is Nothing Then
                _EntityType = New EntityLoader(Me).GetEntityType()
                Dim creatorType As Type = New EntityCreatorLoader(Me, _EntityType).GetEntityCreatorType()
                _EntityCreator = CType(Activator.CreateInstance(creatorType), IEntityCreator)
            End If
            Return _EntityCreator.GetNew()
        End Function

        Public ReadOnly Property EntityDefinition As EntityDefinition.EntityDefinition Implements IManifest.EntityDefinition
        Public ReadOnly Property ModuleBuilder As ModuleBuilder = New ModuleBuilderHelper().GetModuleBuilder() Implements IManifest.ModuleBuilder
        Public ReadOnly Property EnumLists As IEnumerable(Of EnumFieldList) Implements IManifest.EnumLists
        Public ReadOnly Property EntityType As Type Implements IManifest.EntityType
            Get
                Return _EntityType
            End Get
        End Property
        Public ReadOnly Property DynamicObjectCache As New Dictionary(Of String, Object) Implements IManifest.DynamicObjectCache
        Public ReadOnly Property Info As IManifestInfo = New ManifestInfo() Implements IManifest.Info
        Public ReadOnly Property MaximumEntitiesView As Integer = 10000 Implements IManifest.MaximumEntitiesView
        Public ReadOnly Property MaximumEntitiesNonView As Integer = 50000 Implements IManifest.MaximumEntitiesNonView
        Public ReadOnly Property EntityFormType As Type Implements IManifest.EntityFormType
        Public ReadOnly Property MainFormToolbarItems As IEnumerable(Of IToolbarControlDefinition) = New List(Of IToolbarControlDefinition) Implements IManifest.MainFormToolbarItems
        Public ReadOnly Property DatabaseConnection As IDatabaseConnection Implements IManifestBase.DatabaseConnection
        Public ReadOnly Property Id As Guid = Guid.NewGuid() Implements IManifestBase.Id
        Public ReadOnly Property SchemeVersionRequiredByApp As Integer = 11 Implements IManifestBase.SchemeVersionRequiredByApp
        Public ReadOnly Property SchemeVersion As Integer Implements IManifestBase.SchemeVersion
        Public ReadOnly Property ManifestRawContents As String Implements IManifestBase.ManifestRawContents

        Public Sub Validate(validationresult As ValidationResult) Implements IManifest.Validate
            EntityDefinition.Validate(validationresult)
        End Sub
    End Class

End Class
