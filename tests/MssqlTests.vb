Imports System.IO
Imports System.Reflection
Imports System.Reflection.Emit
Imports System.Text.RegularExpressions
Imports System.Xml
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL.MSSQL
Imports LanviRio.DAL.MSSQL.Database
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Toolbar
Imports LanviRio.Loader.Entity
Imports Microsoft.Data.SqlClient
Imports Xunit

''' <summary>
''' The SQL Server engine (LanviRio.DAL.MSSQL) as the programs join it through LanviRio.DAL.Factory, without a
''' server: a .dbx2 file written by Dbx2FileCreator is opened again by the engine's connection
''' loader, the SQL its entity and filter query builders produce for a small manifest is checked
''' as text and parameters, and its creator's refusal of an existing file and its embedded DDL are
''' checked without a server call.
''' </summary>
Public Class MssqlTests
    Implements IDisposable

    ''' <summary>
    ''' The GUID in "N" format keeps each test's folder apart. xUnit builds a new instance for every
    ''' test, so every test gets an empty folder of its own.
    ''' </summary>
    Private ReadOnly TempDir As String = Path.Combine(Path.GetTempPath(), "LanviRioMssqlTests_" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Creates the folder before any test writes its .dbx2 or other files into it.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(TempDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete removes the folder with every file the test wrote. It runs after
        ' each test because xUnit disposes the instance per test.
        Directory.Delete(TempDir, True)
    End Sub

    ''' <summary>
    ''' Writes the .dbx2 file and reads it back through the factory, as DatabaseController opens a
    ''' database by its path.
    ''' </summary>
    Private Function WriteAndLoad(info As DatabaseConnectionInfo) As IDatabaseConnection
        ' Collects the creator's rules. The call on the next line adds them, and a failed one
        ' makes Valid false.
        Dim written As New ValidationResult
        ' VB needs Call to invoke a method directly on a New expression used as a statement.
        Call New Dbx2FileCreator(info).SaveAsDbx2(written)
        Assert.True(written.Valid)
        ' Checks that the loader below reads the file that was just written.
        Assert.True(File.Exists(info.Path))

        ' The factory chooses the loader from the file path. The exact-type check on the next line
        ' proves that a .dbx2 path reaches the SQL Server engine's loader.
        Dim loader As IDatabaseConnectionLoader = LanviRio.DAL.Factory.GetDatabaseConnectionLoaderInstance(info.Path)
        Assert.IsType(Of DatabaseConnectionLoader)(loader)
        Dim read As New ValidationResult
        loader.TryGetDatabaseConnection(read)
        ' Joining the localized messages puts the reason for a refused file into the failure
        ' output.
        Assert.True(read.Valid, String.Join("; ", read.Rules.Select(Function(r) r.MessageLocalized)))
        Return loader.DatabaseConnection
    End Function

    <Fact>
    Public Sub Dbx2FileWithSqlLoginIsReadBackIntoItsConnectionString()
        Dim file As String = Path.Combine(TempDir, "Contacts.dbx2")
        ' SQL login with the trust-server-certificate flag set. The password contains a semicolon,
        ' so the expected string below shows how such a value must be quoted.
        Dim connection = WriteAndLoad(New DatabaseConnectionInfo(file, "localhost\SQLEXPRESS", "Contacts", False, True, "lanvi", "s3cret;x"))

        Assert.IsType(Of DatabaseConnection)(connection)
        Assert.Equal(file, connection.Path)
        Assert.Equal(".dbx2", connection.Extension)
        Assert.Equal("MSSQL", connection.DatabaseEngineName)
        Assert.False(connection.SupportBackups)
        ' The semicolon-bearing password is wrapped in double quotes so that it is not split into
        ' another keyword pair.
        Assert.Equal("Data Source=localhost\SQLEXPRESS;Initial Catalog=Contacts;Integrated Security=False;User ID=lanvi;Password=""s3cret;x"";Trust Server Certificate=True", connection.ConnectionString)
        ' The string the connection test opens names no catalog, so it works before the database exists.
        Assert.Equal("Data Source=localhost\SQLEXPRESS;Integrated Security=False;User ID=lanvi;Password=""s3cret;x"";Trust Server Certificate=True", DirectCast(connection, DatabaseConnection).ConnectionStringNew)

        Dim valid As New ValidationResult
        ' A complete connection passes its own validation with no failed rule.
        connection.Validate(valid)
        Assert.True(valid.Valid)
    End Sub

    <Fact>
    Public Sub Dbx2FileWithWindowsLoginIsReadBackWithoutUserAndPassword()
        ' The upper-case extension still reaches the SQL Server loader, because WriteAndLoad
        ' asserts the loader type.
        Dim file As String = Path.Combine(TempDir, "Shop.DBX2")
        ' Windows login with no certificate trust; user and password are Nothing.
        Dim connection = WriteAndLoad(New DatabaseConnectionInfo(file, "localhost", "Shop", True, False, Nothing, Nothing))

        ' Integrated security leaves User ID and Password out of the string entirely.
        Assert.Equal("Data Source=localhost;Initial Catalog=Shop;Integrated Security=True;Trust Server Certificate=False", connection.ConnectionString)
        ' Nothing is written to the file for the missing user.
        Assert.DoesNotContain("<username>", IO.File.ReadAllText(file))
    End Sub

    <Fact>
    Public Sub Dbx2FileWithoutRequiredItemIsRefused()
        Dim file As String = Path.Combine(TempDir, "Broken.dbx2")
        ' This file has datasource and initialCatalog but no integratedSecurity item. Compare the
        ' file in the next test, which adds that item and loads, so integratedSecurity is
        ' required.
        IO.File.WriteAllText(file, "<LanviRioDBX2 id=""1""><datasource>localhost</datasource><initialCatalog>Shop</initialCatalog></LanviRioDBX2>")

        Dim loader As IDatabaseConnectionLoader = LanviRio.DAL.Factory.GetDatabaseConnectionLoaderInstance(file)
        Dim read As New ValidationResult
        loader.TryGetDatabaseConnection(read)
        Assert.False(read.Valid)
        ' A refused file leaves no connection behind.
        Assert.Null(loader.DatabaseConnection)
    End Sub

    <Fact>
    Public Sub Dbx2FileWithoutTrustServerCertificateIsRead()
        ' Written before the file had a trust-server-certificate item.
        Dim file As String = Path.Combine(TempDir, "Old.dbx2")
        ' integratedSecurity "1" is read as True, and the missing trust item becomes False in the
        ' string below.
        IO.File.WriteAllText(file, "<LanviRioDBX2 id=""1""><datasource>localhost</datasource><initialCatalog>Shop</initialCatalog><integratedSecurity>1</integratedSecurity></LanviRioDBX2>")

        Dim loader As IDatabaseConnectionLoader = LanviRio.DAL.Factory.GetDatabaseConnectionLoaderInstance(file)
        Dim read As New ValidationResult
        loader.TryGetDatabaseConnection(read)
        Assert.True(read.Valid, String.Join("; ", read.Rules.Select(Function(r) r.MessageLocalized)))
        Assert.Equal("Data Source=localhost;Initial Catalog=Shop;Integrated Security=True;Trust Server Certificate=False", loader.DatabaseConnection.ConnectionString)
    End Sub

    ''' <summary>
    ''' Five fields with ids 1–5. The tests below look up ids 3 (string), 4 (integer) and 5 (enum).
    ''' The enum field stores a key from the list table tbl_status, whose display value the select
    ''' queries join in.
    ''' </summary>
    Private Const EntityXml As String =
        "<entity name=""Contact"" nameplural=""Contacts"" databasetable=""tbl_contacts"" displaynamefieldid=""3"">" &
        "<category id=""1"" name=""General"" order=""1""/>" &
        "<list id=""1"" name=""Status"" databasetable=""tbl_status""><item key=""1"" value=""Active""/><item key=""2"" value=""Former""/></list>" &
        "<fields>" &
        "<idfielddefinition id=""1"" name=""Id"" databasecolumn=""id"" order=""1"" categoryid=""1"" defaultcolumnwidth=""50""/>" &
        "<modifiedfielddefinition id=""2"" name=""Modified"" databasecolumn=""modified"" order=""2"" categoryid=""1"" defaultcolumnwidth=""90""/>" &
        "<stringfielddefinition id=""3"" name=""Name"" databasecolumn=""name"" order=""3"" categoryid=""1"" defaultcolumnwidth=""90"" defaulttext="""" maxlenght=""50""/>" &
        "<integerfielddefinition id=""4"" name=""Born"" databasecolumn=""born"" order=""4"" categoryid=""1"" defaultcolumnwidth=""90"" defaultvalue=""1980""/>" &
        "<enumfielddefinition id=""5"" name=""Status"" databasecolumn=""status"" order=""5"" categoryid=""1"" defaultcolumnwidth=""90"" defaultvaluekey=""1"" enumlistid=""1""/>" &
        "</fields></entity>"

    ''' <summary>
    ''' A small manifest on a .dbx2 connection: the entity definition made from the XML with the
    ''' domain's constructors and the record type emitted by the entity loader (LanviRio.Loader.Entity), the parts of
    ''' EntityManifest the query builders read.
    ''' </summary>
    Private Function NewManifest() As IManifest
        ' The file name matches the one in the first test, but each test has its own TempDir. The
        ' create-database test relies on this file already existing at the manifest's path.
        Dim connection = WriteAndLoad(New DatabaseConnectionInfo(Path.Combine(TempDir, "Contacts.dbx2"), "localhost", "Contacts", True, True, Nothing, Nothing))
        Return New TestManifest(EntityXml, connection)
    End Function

    ''' <summary>
    ''' Parameter names, types and values of a command, in order, e.g. "@id Int 7".
    ''' </summary>
    Private Shared Function ParametersOf(cmd As SqlCommand) As String()
        ' Each parameter is formatted as "name type value". DBNull prints as NULL, and the
        ' invariant culture keeps numbers and booleans independent of the thread culture, so the
        ' strings compare exactly.
        Return cmd.Parameters.Cast(Of SqlParameter)().Select(Function(p) $"{p.ParameterName} {p.SqlDbType} {If(p.Value Is DBNull.Value, "NULL", Convert.ToString(p.Value, Globalization.CultureInfo.InvariantCulture))}").ToArray()
    End Function

    <Fact>
    Public Sub EntityQueriesOfASmallManifest()
        Dim manifest = NewManifest()

        ' The factory hands the .dbx2 manifest the SQL Server repositories.
        Assert.IsType(Of LanviRio.DAL.MSSQL.Repositories.EntityRepository)(LanviRio.DAL.Factory.GetEntityRepositoryInstance(manifest, manifest.EntityType))
        ' Both repositories are the SQL Server ones because the manifest's connection was loaded
        ' from a .dbx2 file.
        Assert.IsType(Of LanviRio.DAL.MSSQL.Repositories.EntityFilterRepository)(LanviRio.DAL.Factory.GetEntityFilterRepositoryInstance(manifest))

        ' The columns are in alphabetical order of column name, followed by the enum's display
        ' value from the list table aliased with "_FK". The missing space before that alias is
        ' part of the expected text, because the assertions compare whole strings.
        Const columns As String = "tbl_contacts.born, tbl_contacts.id, tbl_contacts.modified, tbl_contacts.name, tbl_contacts.status,tbl_status_FK.value"
        Const fromJoin As String = "FROM tbl_contacts LEFT JOIN tbl_status tbl_status_FK ON status = tbl_status_FK.Id "
        Dim builder As New EntitySelectQueryBuilder(manifest, manifest.EntityType)

        ' The second statement counts all rows with the same FROM and JOIN, so one command returns
        ' both a page of at most 50 rows and the total.
        Using cmd = builder.GetSelectQuery(50)
            Assert.Equal($"SELECT TOP 50 {columns} {fromJoin};SELECT TOP 1 COUNT(*) {fromJoin};", cmd.CommandText)
            Assert.Empty(cmd.Parameters)
        End Using

        ' The id goes in as the @id Int parameter, never as literal text.
        Using cmd = builder.GetSelectQueryWhereId(7)
            Assert.Equal($"SELECT {columns} {fromJoin} WHERE tbl_contacts.id=@id", cmd.CommandText)
            Assert.Equal({"@id Int 7"}, ParametersOf(cmd))
        End Using

        ' A new record: the id comes from the server, Modified is stamped by GETDATE(), and the
        ' inserted row is read back with the select list above.
        Dim ent = manifest.GetNewEntity()
        ' Maps field id to the record property, so the values below are set by field id.
        Dim props = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(ent.GetType())
        props(3).PropertyInfo.SetValue(ent, "Smith")
        props(4).PropertyInfo.SetValue(ent, 1975)
        ' Only the key of the enum item is stored; 2 becomes @P_3 Int 2.
        props(5).PropertyInfo.SetValue(ent, New EnumFieldItem(2, "Former"))
        ' Traced: id is left out because the server assigns it, and modified takes GETDATE()
        ' without a parameter. Parameter numbers follow column positions (born 0, modified 1, name
        ' 2, status 3), so @P_1 never appears. The row is read back by SCOPE_IDENTITY() with the
        ' same select list.
        Using insert = New EntityInsertQueryBuilder(manifest, manifest.EntityType).GetInsertQuery(ent)
            ' The command keeps the very record it was built from as its main entity.
            Assert.Same(ent, insert.MainEntity)
            Assert.Equal("INSERT INTO tbl_contacts (born,modified,name,status) VALUES (@P_0,GETDATE(),@P_2,@P_3);" &
                         $"SELECT {columns} {fromJoin} WHERE tbl_contacts.id=(SELECT SCOPE_IDENTITY());", insert.MainCommand.CommandText)
            Assert.Equal({"@P_0 Int 1975", "@P_2 NVarChar Smith", "@P_3 Int 2"}, ParametersOf(insert.MainCommand))
        End Using
    End Sub

    <Fact>
    Public Sub FilterBecomesWhereClauseAndStoredConditionValues()
        Dim manifest = NewManifest()
        Dim fields = manifest.EntityDefinition.FieldIdDict

        ' Name = 'Smith' (case sensitive) AND Born BETWEEN 1970 AND 1980 AND (Status = 2 OR Name IN ('Jones','Brown')), newest first.
        Dim filter As New EntityFilter With {.Columns = New EntityListColumnCollectionDynamic}
        ' The born column is both listed and sorted on, which yields the ORDER BY ... DESC below.
        Dim bornColumn As New EntityListColumnInfo(1, fields(4), 90)
        filter.Columns.ColumnsList.Add(bornColumn)
        filter.Columns.SortColumn = bornColumn
        filter.Columns.SortOrder = ComponentModel.ListSortDirection.Descending
        ' CaseSensitive adds the COLLATE Latin1_General_CS_AS clause after the column.
        Dim nameEquals As New Condition With {.EntityProperty = New FieldProperty With {.Field = fields(3), .Operator = New StringFieldEqualsOperator With {.Value = "Smith", .CaseSensitive = True}}}
        Dim bornBetween As New Condition With {.EntityProperty = New FieldProperty With {.Field = fields(4), .Operator = New IntegerFieldBetweenOperator With {.ValueLowerLimit = 1970, .ValueUpperLimit = 1980}}}
        filter.ConditionRoot.Conditions.Add(nameEquals)
        filter.ConditionRoot.Conditions.Add(bornBetween)
        ' An Or container becomes one parenthesized group joined with OR. It follows the root's
        ' own conditions in the WHERE clause.
        Dim orGroup As New ConditionContainer With {.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.Or}
        orGroup.Conditions.Add(New Condition With {.EntityProperty = New FieldProperty With {.Field = fields(5), .Operator = New EnumFieldEqualsOperator With {.Value = New EnumKeyContainer(2)}}})
        Dim nameIn As New StringFieldInOperator
        nameIn.Values.Add("Jones")
        nameIn.Values.Add("Brown")
        Dim nameInCondition As New Condition With {.EntityProperty = New FieldProperty With {.Field = fields(3), .Operator = nameIn}}
        orGroup.Conditions.Add(nameInCondition)
        filter.ConditionRoot.ConditionContainers.Add(orGroup)

        Const fromJoin As String = "FROM tbl_contacts LEFT JOIN tbl_status tbl_status_FK ON status = tbl_status_FK.Id "
        ' Parameters are numbered in visiting order: root conditions first (0, then 1 and 2 for
        ' the two limits of BETWEEN), then the group (3, then 4 and 5 for the IN values). The
        ' doubled spaces are part of the exact expected text.
        Const where As String = "  WHERE tbl_contacts.name COLLATE Latin1_General_CS_AS = @FilterPar_0 AND tbl_contacts.born BETWEEN @FilterPar_1 AND @FilterPar_2" &
                                " AND (tbl_contacts.status = @FilterPar_3 OR tbl_contacts.name IN (@FilterPar_4,@FilterPar_5))"
        ' TOP 100 limits only the first statement. The count statement repeats the WHERE clause
        ' but has no ORDER BY.
        Using cmd = New EntitySelectQueryBuilder(manifest, manifest.EntityType).GetSelectQueryWhereFilter(filter, 100)
            Assert.Equal("SELECT TOP 100 tbl_contacts.born, tbl_contacts.id, tbl_contacts.modified, tbl_contacts.name, tbl_contacts.status,tbl_status_FK.value " &
                         $"{fromJoin}{where}  ORDER BY tbl_contacts.born DESC ;SELECT TOP 1 COUNT(*) {fromJoin}{where};", cmd.CommandText)
            Assert.Equal({"@FilterPar_0 NVarChar Smith", "@FilterPar_1 Int 1970", "@FilterPar_2 Int 1980", "@FilterPar_3 Int 2", "@FilterPar_4 NVarChar Jones", "@FilterPar_5 NVarChar Brown"}, ParametersOf(cmd))
        End Using

        ' Saving the filter: one row per condition with the field id and the operator's database id,
        ' then one value row per stored operator property, in the order they are read back.
        Dim saver As New EntityFilterUpdateQueryBuilder(manifest)
        ' This root has two direct conditions and one container, and two commands come back. Index
        ' 1 is the born-between condition: field id 4, operator type 105.
        Dim conditionCommands = saver.GetConditionsUpdateQueries(filter.ConditionRoot)
        Assert.Equal(2, conditionCommands.Count)
        Assert.Equal("INSERT INTO tbl_conditions (Container_id,modified,entity_field_id,operator_type) VALUES (@id,GETDATE(),@p_fieldId_1,@p_operatorType_1);" &
                     "SELECT Id,Modified FROM tbl_conditions WHERE Id=SCOPE_IDENTITY();", conditionCommands(1).MainCommand.CommandText)
        Assert.Equal({"@id Int 0", "@p_fieldId_1 Int 4", "@p_operatorType_1 Int 105"}, ParametersOf(conditionCommands(1).MainCommand))

        ' The condition id 42 is written into the SQL as a literal, while index and value are
        ' parameters. The case-sensitive flag is the value row at index 2 and the compared text
        ' the row at index 1. The parameters list each row's value before its index.
        Dim values = saver.GetConditionValuesUpdateQueries(nameEquals, 42).Single()
        Assert.Equal(String.Join(Environment.NewLine,
                     "INSERT INTO tbl_conditions_values (condition_id,valueIndex,modified,ValueBoolean) VALUES (42,@pIndex_0,GETDATE(),@pValue_0);",
                     "INSERT INTO tbl_conditions_values (condition_id,valueIndex,modified,ValueString) VALUES (42,@pIndex_1,GETDATE(),@pValue_1);", ""), values.CommandText)
        Assert.Equal({"@pValue_0 Bit True", "@pIndex_0 Int 2", "@pValue_1 NVarChar Smith", "@pIndex_1 Int 1"}, ParametersOf(values))

        ' The IN operator writes one row per value, and all of them share @pIndex_1 with value
        ' parameters suffixed _0 and _1. Its unset case flag is stored as Bit False. The trailing
        ' "" in the join gives every statement a closing newline.
        values = saver.GetConditionValuesUpdateQueries(nameInCondition, 43).Single()
        Assert.Equal(String.Join(Environment.NewLine,
                     "INSERT INTO tbl_conditions_values (condition_id,valueIndex,modified,ValueBoolean) VALUES (43,@pIndex_0,GETDATE(),@pValue_0);",
                     "INSERT INTO tbl_conditions_values (condition_id,valueIndex,modified,ValueString) VALUES (43,@pIndex_1,GETDATE(),@pValue_1_0);",
                     "INSERT INTO tbl_conditions_values (condition_id,valueIndex,modified,ValueString) VALUES (43,@pIndex_1,GETDATE(),@pValue_1_1);", ""), values.CommandText)
        Assert.Equal({"@pValue_0 Bit False", "@pIndex_0 Int 2", "@pValue_1_0 NVarChar Jones", "@pValue_1_1 NVarChar Brown", "@pIndex_1 Int 1"}, ParametersOf(values))
    End Sub

    <Fact>
    Public Sub ConcatFieldKeepsItsWholeText()
        ' The label concatenates a 200-character title, a time and static text that contains a
        ' quote.
        Dim manifest As New TestManifest(
            "<entity name=""Event"" nameplural=""Events"" databasetable=""tbl_events"" displaynamefieldid=""2"">" &
            "<category id=""1"" name=""General"" order=""1""/>" &
            "<concatfieldstring id=""1""><fieldtext order=""1"" id=""2"" prefix="""" postfix=""""/><fieldtext order=""2"" id=""3"" prefix="""" postfix=""""/><statictext order=""3"">o'clock</statictext></concatfieldstring>" &
            "<fields>" &
            "<idfielddefinition id=""1"" name=""Id"" databasecolumn=""id"" order=""1"" categoryid=""1"" defaultcolumnwidth=""50""/>" &
            "<stringfielddefinition id=""2"" name=""Title"" databasecolumn=""title"" order=""2"" categoryid=""1"" defaultcolumnwidth=""90"" defaulttext="""" maxlenght=""200""/>" &
            "<timefielddefinition id=""3"" name=""Start"" databasecolumn=""start"" order=""3"" categoryid=""1"" defaultcolumnwidth=""90""/>" &
            "<concatfielddefinition id=""4"" name=""Label"" databasecolumn=""label"" order=""4"" categoryid=""1"" defaultcolumnwidth=""90"" concatfieldstringid=""1""/>" &
            "</fields></entity>")
        ' FORMAT's pattern and culture name come from the current culture, so en-US is set to make
        ' the expected text fixed.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Dim sql As String
        Try
            sql = QueryBuilder.EntityColumnExpression.EntityColumnExpressionBuilder.GetColumnExpression(manifest, manifest.EntityDefinition.FieldIdDict(4), "tbl_events", False).ColumnColumnExpression
        Finally
            ' Restoring in Finally keeps the changed culture from leaking into other code on this
            ' thread, even when the builder throws.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try

        ' A bare VARCHAR would keep only 30 characters of a 200-character title.
        Assert.EndsWith(" AS NVARCHAR(MAX)))", sql)
        ' FORMAT on a time value takes a time-span pattern, which has no AM/PM ("h:mm:ss tt" in en-US);
        ' with an invalid one FORMAT gives NULL and the time is left out.
        Assert.Contains("FORMAT(tbl_events.start,'h\:mm\:ss','en-US')", sql)
        ' A quote in static text stays inside its SQL literal.
        Assert.Contains(" , 'o''clock ')", sql)
    End Sub

    <Fact>
    Public Sub CreateDatabaseOnAnExistingDbx2PathIsRefusedAndLeavesTheFile()
        ' NewManifest has just written the .dbx2 file, so the creator finds its target path
        ' already taken.
        Dim manifest = NewManifest()
        ' A byte snapshot, compared at the end to prove that the refusal does not rewrite the
        ' file.
        Dim before As Byte() = IO.File.ReadAllBytes(manifest.DatabaseConnection.Path)

        Dim result As New ValidationResult
        LanviRio.DAL.Factory.GetDatabaseCreatorInstance(manifest).CreateDatabase(result)

        ' Refused before any server is asked: the one rule is the failed one.
        Dim rule = Assert.IsType(Of ValidationRuleFailed)(Assert.Single(result.Rules))
        Assert.Equal(Common.Language.My.Resources.LangResource.DatabaseAlreadyExistsChooseAFileLocationThatDoesNotExistYet, rule.MessageLocalized)
        Assert.Equal(before, IO.File.ReadAllBytes(manifest.DatabaseConnection.Path))
    End Sub

    ''' <summary>
    ''' The static tables are the ones the query builders name in the SQL they build (every builder
    ''' method that takes nothing or ids), less the manifest's entity, tag mapping and enum tables.
    ''' </summary>
    <Fact>
    Public Sub EmbeddedDdlCreatesEveryStaticTableTheQueryBuildersName()
        Dim manifest = NewManifest()
        Dim creator = LanviRio.DAL.Factory.GetDatabaseCreatorInstance(manifest)
        ' The non-public method is reached by reflection and returns the embedded DDL text named
        ' by the resource argument.
        Dim ddl = CStr(creator.GetType().GetMethod("GetEmbeddedDDL", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(creator, {"_NewDatabaseDDL.txt"}))

        Dim sql As New List(Of String)
        ' Looks at every concrete type in the query builders' namespace within their assembly.
        For Each t In GetType(BaseQueryBuilder).Assembly.GetTypes().Where(Function(x) x.Namespace = GetType(BaseQueryBuilder).Namespace AndAlso Not x.IsAbstract)
            Dim ctor = t.GetConstructor({GetType(IManifest)})
            ' Builders are made with either (IManifest) or (IManifest, Type). Types with neither
            ' constructor are skipped.
            Dim builder = If(ctor IsNot Nothing, ctor.Invoke({manifest}), t.GetConstructor({GetType(IManifest), GetType(Type)})?.Invoke({manifest, manifest.EntityType}))
            If builder Is Nothing Then Continue For
            ' Picks methods that return SqlCommand and take only Integer parameters; All is true
            ' for no parameters, so parameterless methods count too. Each argument is 1, for
            ' example GetSelectQueryWhereId(1).
            For Each m In t.GetMethods().Where(Function(x) x.ReturnType Is GetType(SqlCommand) AndAlso x.GetParameters().All(Function(p) p.ParameterType Is GetType(Integer)))
                sql.Add(DirectCast(m.Invoke(builder, m.GetParameters().Select(Function(p) CObj(1)).ToArray()), SqlCommand).CommandText)
            Next
        Next
        ' These tables depend on the manifest (enum lists, entity table, tag mapping), so the
        ' static DDL is not expected to create them.
        Dim dynamicTables = manifest.EnumLists.Select(Function(l) l.DatabaseTable).Concat({manifest.EntityDefinition.DatabaseTable, manifest.EntityDefinition.DatabaseTableTagMapping.TableName})
        ' Takes a tbl_ name after FROM, JOIN, INTO or UPDATE, with an optional opening bracket.
        ' For example, "INSERT INTO tbl_conditions (" yields tbl_conditions. Both Distinct and
        ' Except ignore case.
        Dim staticTables = sql.SelectMany(Function(text) Regex.Matches(text, "(?:FROM|JOIN|INTO|UPDATE)\s+\[?(tbl_\w+)", RegexOptions.IgnoreCase).Cast(Of Match)().Select(Function(m) m.Groups(1).Value)).
            Distinct(StringComparer.OrdinalIgnoreCase).Except(dynamicTables, StringComparer.OrdinalIgnoreCase).ToList()

        ' Without this check an empty list would let Assert.All pass trivially.
        Assert.NotEmpty(staticTables)
        ' The DDL must hold the bracketed form "CREATE TABLE [name](", compared without regard to
        ' case.
        Assert.All(staticTables, Sub(table) Assert.Contains($"CREATE TABLE [{table}](", ddl, StringComparison.OrdinalIgnoreCase))
    End Sub

End Class
