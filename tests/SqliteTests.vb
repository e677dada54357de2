Imports System.Data.SQLite
Imports System.IO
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
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.FilterTree
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.Manifest
Imports LanviRio.UI.Templates
Imports Xunit

''' <summary>
''' The SQLite engine (LanviRio.DAL.SQLite) as the Viewer joins it: DatabaseController (LanviRio.Loader.Manifest) creates a .dbx1 file
''' from a manifest and opens it again (file, checksum, schema and database checks), the records,
''' tags and filters are kept through LanviRio.DAL.Factory as the Viewer's forms do, the file is
''' backed up, and an older database is migrated when it is opened.
''' </summary>
Public Class SqliteTests
    Implements IDisposable

    ''' <summary>
    ''' Each instance gets its own folder under the temp path. xUnit builds a new instance of the
    ''' class for every test, so tests never share database files. Dispose removes the folder
    ''' afterwards.
    ''' </summary>
    Private ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "LanviRioSqliteTests_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Every controller that NewController makes is kept here so Dispose can close it. This
    ''' includes the controllers that OpenDatabase hands back still open, whose files could not be
    ''' deleted otherwise.
    ''' </summary>
    Private ReadOnly Controllers As New List(Of DatabaseController)
    ''' <summary>
    ''' Backups land under the shared data directory, not under TempDir. Each test records the
    ''' backup directories it causes, and Dispose deletes them one by one.
    ''' </summary>
    Private ReadOnly BackupDirs As New List(Of String)

    ''' <summary>
    ''' Scheme version 11, with one entity stored in tbl_persons. Field 3 (Name) is the display
    ''' field and field 4 (Age) is an integer; props(3), props(4) and FieldCondition below use these
    ''' two ids. The migration tests edit the stored copy of this text with Replace, so the literal
    ''' schemeversion="11" and name="Person" attributes must stay as written. name="Person" occurs
    ''' twice, on the entity and on the toolbar, and Replace changes both.
    ''' </summary>
    Private Const ManifestXml As String =
        "<?xml version=""1.0"" encoding=""utf-16""?>" &
        "<manifest id=""6f1d3a52-2f0e-4a8e-9a55-6c1c2d3e4f50"" schemeversion=""11"">" &
        "<information allowdatabaseoverwrite=""true""/>" &
        "<enumfieldlists><list id=""1"" name=""Colors"" databasetable=""tbl_enum_colors""><item key=""1"" value=""Red""/><item key=""2"" value=""Blue""/></list></enumfieldlists>" &
        "<entities><entity name=""Person"" nameplural=""Persons"" databasetable=""tbl_persons"" displaynamefieldid=""3"">" &
        "<fieldcategories><category id=""1"" order=""1"" name=""General""/></fieldcategories>" &
        "<fields>" &
        "<idfielddefinition id=""1"" name=""Id"" databasecolumn=""id"" categoryid=""1"" order=""1"" defaultcolumnwidth=""50""/>" &
        "<modifiedfielddefinition id=""2"" name=""Modified"" databasecolumn=""modified"" categoryid=""1"" order=""2"" defaultcolumnwidth=""120""/>" &
        "<stringfielddefinition id=""3"" name=""Name"" databasecolumn=""name"" categoryid=""1"" order=""3"" defaultcolumnwidth=""150"" maxlenght=""100""/>" &
        "<integerfielddefinition id=""4"" name=""Age"" databasecolumn=""age"" categoryid=""1"" order=""4"" defaultcolumnwidth=""50""/>" &
        "<datefielddefinition id=""5"" name=""Birthday"" databasecolumn=""birthday"" categoryid=""1"" order=""5"" defaultcolumnwidth=""90""/>" &
        "<enumfielddefinition id=""6"" name=""Color"" databasecolumn=""color"" categoryid=""1"" order=""6"" defaultcolumnwidth=""80"" defaultvaluekey=""1"" enumlistid=""1""/>" &
        "</fields>" &
        "<defaultcolumns sortcolumnindex=""0"" sortorder=""0"" rowheight=""20""><column order=""1"" fieldid=""3"" width=""150""/><column order=""2"" fieldid=""4"" width=""50""/></defaultcolumns>" &
        "<summarycontrols><summarytabcontrol id=""1"" order=""1""><fieldcategorysummarytab id=""1"" order=""1"" fieldcategoryid=""1""/><tagssummarytab id=""2"" order=""2""/></summarytabcontrol></summarycontrols>" &
        "</entity></entities>" &
        "<mainformtoolbaritems><mainformtoolbar id=""1"" order=""1"" name=""Person""><newentitytoolbaritemdefinition id=""1"" order=""1""/><searchtoolbaritemdefinition id=""2"" order=""2""/></mainformtoolbar></mainformtoolbaritems>" &
        "</manifest>"

    Public Sub New()
        ' Created before any test writes a database file into it.
        Directory.CreateDirectory(TempDir)
        ' The data directory is set once per process and stays; only this test's backups are removed.
        TestDataDirectory.SetUp()
    End Sub

    ''' <summary>
    ''' The order matters: connections are released first, then the pools and pending objects, and
    ''' only then are files and folders deleted, so that nothing still holds a file that is being
    ''' removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' The argument True here differs from the False that the helpers pass when they close a
        ' database partway through a test.
        For Each controller In Controllers
            controller.CloseDatabase(True)
        Next
        ' Pooled SQLite connections can keep a file open after their owner closes them. Clearing
        ' the pools, and then the collection step, happen before any delete for that reason.
        SQLiteConnection.ClearAllPools()
        GCHelper.CollectAndWaitForPendingFinalizers()
        ' A backup directory exists only if the test got as far as making the backup.
        ' Directory.Delete would throw on a missing one and hide the test's own failure.
        For Each backupDir In BackupDirs.Where(Function(d) Directory.Exists(d))
            Directory.Delete(backupDir, True)
        Next
        ' Deleted last, recursively, once nothing refers to the database files inside it.
        Directory.Delete(TempDir, True)
    End Sub

    ''' <summary>
    ''' Answers the controller's dialogs as the Viewer's handlers do once the user has chosen: the
    ''' new-database dialog (template, name, the SQLite engine), the engine dialog (the file the
    ''' user picked, as SqliteDataAccesCreator.Create returns it), the migration question (yes),
    ''' and the loading dialog, which runs the work it is given.
    ''' </summary>
    Private Function NewController(newDatabasePath As String) As DatabaseController
        Dim controller As New DatabaseController
        ' The work runs synchronously on the test thread. CreateDatabase and OpenDatabase
        ' therefore return only after it has finished, and their results can be asserted straight
        ' away.
        AddHandler controller.ShowLoadingDialog, Sub(sender, work) work.Invoke()
        AddHandler controller.ShowNewDatabaseTemplateDialog,
            Sub(sender, e)
                ' Every new database is built from ManifestXml, so all files made in this class
                ' share one manifest and its id.
                e.ManifestTemplate = New TestTemplate("Persons", ManifestXml)
                e.ManifestInfo = New ManifestInfo() With {.Name = "Persons", .Description = "People we know", .Administrator = "Tester"}
                ' Picks the registered connection type whose extension is .dbx1. First throws if
                ' no such type is registered with the Factory.
                e.DatabaseType = Factory.GetDataConnectionFileExtensions().First(Function(t) t.Extension = ".dbx1")
                e.Cancel = False
            End Sub
        AddHandler controller.ShowNewDatabaseEngineDialog,
            Sub(sender, e)
                ' The engine dialog's answer is a connection to newDatabasePath. OpenDatabase
                ' builds its controller with Nothing here, because it gives the path of an
                ' existing file directly.
                e.DatabaseAccess = New DAL.SQLite.DatabaseConnection(New DAL.SQLite.DatabaseConnectionInfo(newDatabasePath))
                e.Cancel = (e.DatabaseAccess Is Nothing)
            End Sub
        ' Accepting the migration lets the two migration tests open an older file without anyone
        ' answering the question.
        AddHandler controller.ShowMigrationRequiredDialog, Sub(sender, e) e.Cancel = False
        Controllers.Add(controller)
        Return controller
    End Function

    Private Shared Sub AssertValid(result As ValidationResult)
        ' Collects each failed rule's localized message, with its inner exception's message when
        ' there is one. A failing assertion then lists why validation failed instead of only
        ' reporting False.
        Dim failed = result.Rules.Where(Function(r) TypeOf r Is ValidationRuleFailed).Select(Function(r) r.MessageLocalized & If(CType(r, ValidationRuleFailed).InnerException IsNot Nothing, ": " & CType(r, ValidationRuleFailed).InnerException.Message, ""))
        Assert.True(result.Valid, String.Join(Environment.NewLine, failed))
    End Sub

    Private Function CreateDatabase(fileName As String) As String
        ' IO.Path is spelled out because the local variable path hides the Path class inside this
        ' method (Visual Basic names ignore case).
        Dim path As String = IO.Path.Combine(TempDir, fileName)
        Dim controller As DatabaseController = NewController(path)
        ' The overload without arguments raises the dialog events, and the handlers registered in
        ' NewController answer them.
        controller.CreateDatabase()
        AssertValid(controller.ValidationResult)
        Assert.True(controller.IsDatabaseOpen)
        Assert.True(File.Exists(path))
        ' The name comes from the ManifestInfo that the template-dialog handler supplies.
        Assert.Equal("Persons", controller.Manifest.Info.Name)
        ' Closing leaves a finished file on disk. Callers then open it with a fresh controller, so
        ' every test goes through a full close and reopen.
        controller.CloseDatabase(False)
        Assert.False(controller.IsDatabaseOpen)
        Return path
    End Function

    Private Function OpenDatabase(path As String) As DatabaseController
        ' Nothing for the new-database path, because this controller only opens an existing file.
        Dim controller As DatabaseController = NewController(Nothing)
        controller.OpenDatabase(path)
        AssertValid(controller.ValidationResult)
        Assert.True(controller.IsDatabaseOpen)
        Return controller
    End Function

    Private Shared Function Names(result As EntityDataReaderResult(Of DynamicEntityBase), nameProperty As Reflection.PropertyInfo) As String
        ' The names are sorted so the result does not depend on the order in which the repository
        ' returns rows. For the four saved records it reads "Alice,Anna,Bert,Carl".
        Return String.Join(",", result.Entities.Select(Function(e) CStr(nameProperty.GetValue(e))).OrderBy(Function(n) n))
    End Function

    Private Shared Function FieldCondition(manifest As IManifest, fieldId As Integer, op As IOperator) As Condition
        ' Looks the field up by its manifest id (3 is Name and 4 is Age in ManifestXml). It wraps
        ' the field and the operator into a single condition.
        Return New Condition With {.EntityProperty = New FieldProperty With {.Field = manifest.EntityDefinition.FieldIdDict(fieldId), .Operator = op}}
    End Function

    <Fact>
    Public Sub CreatesOpensSavesTagsFiltersDeletesAndBacksUp()
        ' A short name: the backup copy's path, under a data directory that another test may have set, keeps the connection string within 255.
        Dim path As String = CreateDatabase($"persons_{Guid.NewGuid().ToString("N").Substring(0, 8)}.dbx1")
        Dim controller As DatabaseController = OpenDatabase(path)
        Dim manifest As EntityManifest = controller.Manifest
        Assert.Equal("Persons", manifest.Info.Name)

        ' Keyed by field id, so props(3) is the Name property and props(4) the Age property of the
        ' entity type that the manifest generates.
        Dim props = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(manifest.EntityType)
        Dim nameProperty As Reflection.PropertyInfo = props(3).PropertyInfo
        Dim repository As IEntityRepository = Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType)
        Dim tags As Tag.ITagRepository = Factory.GetTagRepositoryInstance(manifest)

        ' save records, the two oldest tagged
        Dim vip As New Tag.Tag With {.Name = "VIP"}
        ' Saving a new tag gives it its database id. The entity mappings and the tag condition
        ' below refer to the tag through that id.
        tags.Save(vip)
        Assert.True(vip.Id > 0)
        Dim people As New Dictionary(Of String, DynamicEntityBase)
        ' The test is >= 40, so age 40 counts: Bert and Carl carry VIP, while Anna (25) and Alice
        ' (35) do not.
        For Each person In {("Anna", 25), ("Bert", 40), ("Alice", 35), ("Carl", 50)}
            Dim ent As DynamicEntityBase = manifest.GetNewEntity()
            nameProperty.SetValue(ent, person.Item1)
            props(4).PropertyInfo.SetValue(ent, person.Item2)
            If person.Item2 >= 40 Then ent.Tags.Add(vip)
            repository.Save(ent)
            ' Each Save of a new entity must assign a positive id. The people dictionary keeps the
            ' instances for the later untag and delete steps.
            Assert.True(ent.GetId() > 0)
            people.Add(person.Item1, ent)
        Next
        ' The limit of 100 is well above the four rows, so GetAll returns all of them.
        Assert.Equal("Alice,Anna,Bert,Carl", Names(repository.GetAll(100), nameProperty))
        Assert.Equal("VIP", tags.GetByEntity(people("Carl")).Single().Name)
        Assert.Empty(tags.GetByEntity(people("Anna")))

        ' a filter: name like 'A%' and age > 30
        Dim tree As IFilterTreeNodeRepository = Factory.GetFilterTreeNodeRepositoryInstance(manifest)
        Dim filters As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(manifest)
        ' Saving the tree node is what makes the filter. filters.GetBy is then called with the
        ' node's id and returns the filter whose conditions are filled in below.
        Dim andNode As New FilterTreeNode(Domain.Filter.Filter.FilterType.Filter, 0) With {.Name = "A older than 30"}
        tree.Save(andNode)
        Dim andFilter As EntityFilter = filters.GetBy(andNode.Id)
        andFilter.ConditionRoot = New ConditionContainer With {.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.And}
        andFilter.ConditionRoot.Conditions.Add(FieldCondition(manifest, 3, New StringFieldLikeOperator With {.Value = "A%"}))
        andFilter.ConditionRoot.Conditions.Add(FieldCondition(manifest, 4, New IntegerFieldGreaterThanOperator With {.Value = 30}))
        ' The conditions become rows in the database only through this Save; without it the query
        ' below would run an empty filter.
        filters.Save(andFilter)
        ' Like 'A%' keeps Anna (25) and Alice (35). The And with age > 30 then drops Anna, which
        ' leaves Alice.
        Assert.Equal("Alice", Names(repository.GetBy(andFilter, 100), nameProperty))

        ' a filter: tagged VIP, or (age between 20 and 30 and name in Anna, Zed)
        Dim orNode As New FilterTreeNode(Domain.Filter.Filter.FilterType.Filter, 0) With {.Name = "VIP or young Anna"}
        tree.Save(orNode)
        Dim orFilter As EntityFilter = filters.GetBy(orNode.Id)
        orFilter.ConditionRoot = New ConditionContainer With {.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.Or}
        Dim tagOperator As New TagContainsOneOperator
        tagOperator.Tags.Add(vip)
        ' The tag condition sits directly on the Or root, and the And container is nested under it
        ' as a child container.
        orFilter.ConditionRoot.Conditions.Add(New Condition With {.EntityProperty = New TagProperty With {.Operator = tagOperator}})
        Dim young As New ConditionContainer With {.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.And}
        young.Conditions.Add(FieldCondition(manifest, 4, New IntegerFieldBetweenOperator With {.ValueLowerLimit = 20, .ValueUpperLimit = 30}))
        Dim inOperator As New StringFieldInOperator
        inOperator.Values.Add("Anna")
        inOperator.Values.Add("Zed")
        young.Conditions.Add(FieldCondition(manifest, 3, inOperator))
        orFilter.ConditionRoot.ConditionContainers.Add(young)
        filters.Save(orFilter)
        ' The tag condition matches Bert (40) and Carl (50). The nested And needs an age from 20
        ' to 30 and a name in the list, which only Anna (25) meets. The Or joins them into Anna,
        ' Bert and Carl; Zed matches nobody.
        Assert.Equal("Anna,Bert,Carl", Names(repository.GetBy(orFilter, 100), nameProperty))

        ' the saved filter reads back with its containers, operators and values
        Dim reloaded As EntityFilter = filters.GetBy(orNode.Id)
        Assert.Equal(ConditionContainer.ConditionsOperatorEnum.Or, reloaded.ConditionRoot.ConditionsOperator)
        Dim reloadedTag = Assert.IsType(Of TagContainsOneOperator)(reloaded.ConditionRoot.Conditions.Single().EntityProperty.Operator)
        Assert.Equal(vip.Id, reloadedTag.Tags.Single().Id)
        Dim reloadedYoung As ConditionContainer = reloaded.ConditionRoot.ConditionContainers.Single()
        Assert.Equal(ConditionContainer.ConditionsOperatorEnum.And, reloadedYoung.ConditionsOperator)
        ' First and Last rely on the nested conditions coming back in the order they were added:
        ' the between condition, then the in condition.
        Dim between = Assert.IsType(Of IntegerFieldBetweenOperator)(reloadedYoung.Conditions.First().EntityProperty.Operator)
        Assert.Equal(20, between.ValueLowerLimit)
        Assert.Equal(30, between.ValueUpperLimit)
        Dim reloadedIn = Assert.IsType(Of StringFieldInOperator)(reloadedYoung.Conditions.Last().EntityProperty.Operator)
        Assert.Equal({"Anna", "Zed"}, reloadedIn.Values.ToArray())
        Assert.Equal("Anna,Bert,Carl", Names(repository.GetBy(reloaded, 100), nameProperty))
        ' the hand-written operator reader takes the same rows: the tag, the limits on two rows, the names and the case flag
        Using connection As New SQLiteConnection($"Data Source={path}"), command = New DAL.SQLite.QueryBuilder.EntityFilterSelectQueryBuilder(manifest).GetSelectByIdQuery(orNode.Id)
            connection.Open()
            command.Connection = connection
            Using dr = command.ExecuteReader()
                Dim operatorReader As New DAL.SQLite.Conditions.StaticDbToOperator
                Assert.True(dr.Read())
                Assert.Equal(vip.Id, Assert.IsType(Of TagContainsOneOperator)(operatorReader.GetOperator(dr)).Tags.Single().Id)
                Assert.True(dr.Read())
                ' The display text joins the lower and upper limit with a semicolon, so 20 and 30
                ' give "20;30".
                Assert.Equal("20;30", Assert.IsType(Of IntegerFieldBetweenOperator)(operatorReader.GetOperator(dr)).GetValuesDisplayText())
                Assert.True(dr.Read())
                Assert.Equal({"Anna", "Zed"}, Assert.IsType(Of StringFieldInOperator)(operatorReader.GetOperator(dr)).Values.ToArray())
                ' The assertions fix the order of the three operators (tag, between, in) and show
                ' that no further row follows them.
                Assert.False(dr.Read())
            End Using
        End Using

        ' untag and delete
        people("Bert").Tags.Remove(people("Bert").Tags.Single())
        repository.Save(people("Bert"))
        repository.Delete(people("Anna"))
        ' Exists is asked with the id that the deleted instance still holds.
        Assert.False(repository.Exists(people("Anna").GetId()))
        Assert.Equal("Alice,Bert,Carl", Names(repository.GetAll(100), nameProperty))
        ' After the changes the tag condition finds only Carl. Anna, the only match of the nested
        ' container, is gone, so the saved Or filter yields Carl alone.
        Assert.Equal("Carl", Names(repository.GetBy(reloaded, 100), nameProperty))

        ' backup as the Viewer's menu makes it; the copy opens as a database of its own
        Dim backup As New DatabaseBackup(manifest)
        ' The directory is recorded before the backup runs, so Dispose removes it even if an
        ' assertion below fails.
        BackupDirs.Add(backup.ComputeDatabaseBackupDirectory(DataDirectoryHelper.GetViewerBackupsDir()))
        Dim backupResult As New ValidationResult
        controller.BackupDatabase(backup, backupResult)
        AssertValid(backupResult)
        ' A count of one and a positive size show that the backup wrote a single, non-empty copy.
        Assert.Equal(1, backup.BackupCount(DataDirectoryHelper.GetViewerBackupsDir()))
        Assert.True(backup.BackupSize(DataDirectoryHelper.GetViewerBackupsDir()) > 0)
        ' Closed before the copy is opened, so only one controller holds a database at a time.
        controller.CloseDatabase(False)

        ' Single requires exactly one .dbx1 file anywhere under the backup directory, searched
        ' recursively.
        Dim copyPath As String = Directory.GetFiles(backup.ComputeDatabaseBackupDirectory(DataDirectoryHelper.GetViewerBackupsDir()), "*.dbx1", SearchOption.AllDirectories).Single()
        Dim copy As EntityManifest = OpenDatabase(copyPath).Manifest
        Dim copyProps = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(copy.EntityType)
        ' The copy holds the state after the edits: Anna deleted, leaving Alice, Bert and Carl.
        Assert.Equal("Alice,Bert,Carl", Names(Factory.GetEntityRepositoryInstance(copy, copy.EntityType).GetAll(100), copyProps(3).PropertyInfo))
        ' The filter is fetched from the copy with the same node id, so filter ids survive the
        ' backup, and it still yields Carl.
        Assert.Equal("Carl", Names(Factory.GetEntityRepositoryInstance(copy, copy.EntityType).GetBy(Factory.GetEntityFilterRepositoryInstance(copy).GetBy(orNode.Id), 100), copyProps(3).PropertyInfo))
    End Sub

    <Fact>
    Public Sub DeletedTagAndFilterLeaveNoRowsPointingAtThem()
        ' a tag that a record carries and a filter's condition uses, then the tag and the filter deleted
        Dim path As String = CreateDatabase($"cascade_{Guid.NewGuid().ToString("N").Substring(0, 8)}.dbx1")
        Dim manifest As EntityManifest = OpenDatabase(path).Manifest
        Dim tags As Tag.ITagRepository = Factory.GetTagRepositoryInstance(manifest)
        Dim vip As New Tag.Tag With {.Name = "VIP"}
        tags.Save(vip)
        ' The record needs no field values here; only its tag mapping matters.
        Dim person As DynamicEntityBase = manifest.GetNewEntity()
        person.Tags.Add(vip)
        Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType).Save(person)
        Dim tree As IFilterTreeNodeRepository = Factory.GetFilterTreeNodeRepositoryInstance(manifest)
        Dim filters As IEntityFilterRepository = Factory.GetEntityFilterRepositoryInstance(manifest)
        Dim node As New FilterTreeNode(Domain.Filter.Filter.FilterType.Filter, 0) With {.Name = "VIP"}
        tree.Save(node)
        Dim filter As EntityFilter = filters.GetBy(node.Id)
        Dim tagOperator As New TagContainsOneOperator
        tagOperator.Tags.Add(vip)
        ' A container left with its default operator, holding just the one tag condition.
        filter.ConditionRoot = New ConditionContainer
        filter.ConditionRoot.Conditions.Add(New Condition With {.EntityProperty = New TagProperty With {.Operator = tagOperator}})
        filters.Save(filter)

        ' The tag is deleted first, while the filter still uses it, and then the filter's tree
        ' node. The counts below show what these two deletes left in the tables.
        tags.Delete(vip)
        tree.Delete(node)
        Dim counts As New List(Of Long)
        Using connection As New SQLiteConnection($"Data Source={path}")
            connection.Open()
            ' Four counts: record-to-tag mappings and condition values that refer to the deleted
            ' tag, then condition containers and filter view rows that belong to the deleted
            ' filter.
            For Each query In {"tbl_persons_tag_map WHERE tagId=@tag", "tbl_conditions_values WHERE ValueTagId=@tag", "tbl_conditions_containers WHERE Filter_id=@filter", "tbl_filters_view WHERE Filter_id=@filter"}
                Using command As New SQLiteCommand("SELECT COUNT(*) FROM " & query, connection)
                    ' Both parameters are bound on every command, whichever of them the query
                    ' names.
                    command.Parameters.AddWithValue("@tag", vip.Id)
                    command.Parameters.AddWithValue("@filter", node.Id)
                    counts.Add(CLng(command.ExecuteScalar()))
                End Using
            Next
        End Using
        ' Joined into one string, so a failure shows which of the four tables still has rows.
        Assert.Equal("0,0,0,0", String.Join(",", counts))
    End Sub

    <Fact>
    Public Sub OlderDatabaseMigratesWhenOpened()
        ' a scheme version 9 database: the two tables of version 10 missing, the manifest saying 9
        Dim path As String = CreateDatabase($"old_{Guid.NewGuid().ToString("N").Substring(0, 8)}.dbx1")
        ' Opened with the engine's own connection string, so the file is read with the same
        ' settings as the controller uses.
        Using connection As New SQLiteConnection(New DAL.SQLite.DatabaseConnection(New DAL.SQLite.DatabaseConnectionInfo(path)).ConnectionString)
            connection.Open()
            Dim manifest As String
            Using command As New SQLiteCommand("SELECT Manifest FROM tbl_manifest", connection)
                manifest = CStr(command.ExecuteScalar())
            End Using
            ' Only the version attribute of the stored manifest changes; the rest stays as it was
            ' created.
            manifest = manifest.Replace("schemeversion=""11""", "schemeversion=""9""")
            ' Dropping the two tables and storing a manifest that says 9 make the file look like
            ' an older one. The checksum is recomputed from the edited text, because opening
            ' checks the stored manifest against its checksum; a stale checksum would fail that
            ' check.
            Using command As New SQLiteCommand("DROP TABLE tbl_export_word_field_merge; DROP TABLE tbl_export_email_smtp; UPDATE tbl_manifest SET Manifest=@manifest, Checksum=@checksum;", connection)
                command.Parameters.AddWithValue("@manifest", manifest)
                command.Parameters.AddWithValue("@checksum", ChecksumHelper.GetHash(manifest))
                command.ExecuteNonQuery()
            End Using
        End Using
        ' Clears the pooled connection, so the controller opens the edited file afresh.
        SQLiteConnection.ClearAllPools()

        Dim controller As DatabaseController = OpenDatabase(path)
        Dim migrated As EntityManifest = controller.Manifest
        ' Migration backups go under the migration backups directory; the directory is recorded so
        ' that Dispose removes it.
        BackupDirs.Add(New DatabaseBackup(migrated).ComputeDatabaseBackupDirectory(DataDirectoryHelper.GetMigrationBackupsDir()))
        Assert.Equal(11, migrated.SchemeVersion)
        ' ManifestXml defines one toolbar, and the migrated manifest has three.
        Assert.Equal(3, migrated.MainFormToolbarItems.Count())
        ' The repositories over the two dropped tables read back empty without error, so both
        ' tables exist again after the open.
        Assert.Empty(Factory.GetExportWordFieldMergeRepositoryInstance(migrated).GetAll())
        Assert.Empty(Factory.GetExportEmailSmtpRepositoryInstance(migrated).GetAll())
        ' the file was backed up before it was migrated
        Assert.Equal(1, New DatabaseBackup(migrated).BackupCount(DataDirectoryHelper.GetMigrationBackupsDir()))
    End Sub

    <Fact>
    Public Sub VersionTenDatabaseWithAnAmpersandInItsEntityNameMigrates()
        ' version 11 names the first new toolbar after the entity
        Dim path As String = CreateDatabase($"amp_{Guid.NewGuid().ToString("N").Substring(0, 8)}.dbx1")
        Using connection As New SQLiteConnection(New DAL.SQLite.DatabaseConnection(New DAL.SQLite.DatabaseConnectionInfo(path)).ConnectionString)
            connection.Open()
            Dim manifest As String
            Using command As New SQLiteCommand("SELECT Manifest FROM tbl_manifest", connection)
                ' Sets version 10 and gives the entity a name with an escaped ampersand. Replace
                ' also renames the toolbar that carries name="Person".
                manifest = CStr(command.ExecuteScalar()).Replace("schemeversion=""11""", "schemeversion=""10""").Replace("name=""Person""", "name=""Person &amp; Co""")
            End Using
            ' Only the manifest and its checksum change; the tables stay as the version 11
            ' creation made them.
            Using command As New SQLiteCommand("UPDATE tbl_manifest SET Manifest=@manifest, Checksum=@checksum;", connection)
                command.Parameters.AddWithValue("@manifest", manifest)
                command.Parameters.AddWithValue("@checksum", ChecksumHelper.GetHash(manifest))
                command.ExecuteNonQuery()
            End Using
        End Using
        ' Clears the pooled connection, so the controller opens the edited file afresh.
        SQLiteConnection.ClearAllPools()

        Dim migrated As EntityManifest = OpenDatabase(path).Manifest
        BackupDirs.Add(New DatabaseBackup(migrated).ComputeDatabaseBackupDirectory(DataDirectoryHelper.GetMigrationBackupsDir()))
        Assert.Equal(11, migrated.SchemeVersion)
        ' The first toolbar's name is the decoded entity name "Person & Co", not the escaped &amp;
        ' text of the stored XML.
        Assert.Equal("Person & Co", migrated.MainFormToolbarItems.First().Name)
    End Sub

End Class
