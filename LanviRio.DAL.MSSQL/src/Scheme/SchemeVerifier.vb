Imports System.Reflection
Imports LanviRio.Common
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.DAL.MSSQL.Repositories
Imports LanviRio.DAL.MSSQL.Helpers
Imports LangResource = LanviRio.Common.Language.My.Resources.LangResource

Namespace Scheme

    ''' <summary>
    ''' Checks that the SQL Server schema matches the manifest and the entity type, and records each
    ''' outcome in the shared ValidationResult. VerifyDatabase is the entry point. It first checks
    ''' every enum list's lookup table, which must have two columns, id and value, and the same
    ''' items as the manifest, and it stops at the first problem. Then it checks the entity table,
    ''' matching each property that carries a BaseFieldAttribute to a column by case-insensitive
    ''' name and verifying the column's type, primary key, default, nullability and collation, plus
    ''' the foreign key of each enum field. Finally it reports any table column that no field
    ''' claims.
    ''' </summary>
    Public Class SchemeVerifier

#Region "Fields"

        ''' <summary>
        ''' Holds the names of fields whose column was missing or did not match; it stays Nothing
        ''' until VerifyEntityTables runs, which replaces it with a new list on each run.
        ''' </summary>
        Private LocalMismatchFields As List(Of String)
#End Region

#Region "Properties"
        ''' <summary>
        ''' Shared result that every check appends its success or failure rules to; the caller
        ''' supplies it and it is never replaced here.
        ''' </summary>
        Public ReadOnly Property ValidationResult As ValidationResult

        Public ReadOnly Property Manifest As Domain.Manifest.IManifest

        Public ReadOnly Property EntityType As Type

        ''' <summary>
        ''' Exposes the mismatch list, so it is Nothing if VerifyDatabase never reaches the entity
        ''' check, for example when an enum table fails first.
        ''' </summary>
        Public ReadOnly Property MismatchFields As IEnumerable(Of String)
            Get
                Return LocalMismatchFields
            End Get
        End Property


#End Region

#Region "Constructor"

        Public Sub New(validationResult As ValidationResult,
                       manifest As Domain.Manifest.IManifest,
                       entityType As Type)
            _ValidationResult = validationResult
            _Manifest = manifest
            _EntityType = entityType
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Runs the checks in order and stops early: if any enum table fails, the entity table is
        ''' not examined and MismatchFields stays as it was. Returns True only when both stages
        ''' pass.
        ''' </summary>
        Public Function VerifyDatabase() As Boolean

            ' Verify enum tables
            If Not VerifyEnumTables() Then Return False

            ' Verify entity tables
            If Not VerifyEntityTables() Then Return False

            Return True
        End Function

        Private Function VerifyEnumTables() As Boolean
            ' Loop thoug all enum lists in manifest
            For Each item In Manifest.EnumLists
                ' create enum table repository to get table informations  
                Dim enumTableReposityory As New EnumTableRepository(Manifest, item)

                ' check if table of enum list exists
                If Not enumTableReposityory.TableExists() Then
                    ' Add validatitaion rule failed
                    ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL,
                                                                        String.Format(LangResource.EnumDatabaseTable0DoesNotExist, item.DatabaseTable)))
                    ' The first failing enum list ends the whole verification, so later enum lists
                    ' are not checked.
                    Return False
                End If

                ' Get Enum table column informations
                Dim columnInfos = enumTableReposityory.GetTableInfo
                ' Check if columns count does match
                If columnInfos.Count <> 2 Then
                    ' Add validatitaion rule failed
                    ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL,
                                                                        String.Format(LangResource.EnumDatabaseTable0ColumnCountNotValid, item.DatabaseTable)))
                    ' The table must have exactly two columns; the checks below read them by
                    ' position, so index 0 must be the id column and index 1 the value column in
                    ' the order GetTableInfo returns them.
                    Return False
                End If
                ' Check ID columns informations
                If columnInfos(0).Name.ToLower <> "id" Or
                   Not columnInfos(0).Pk Or
                   columnInfos(0).Type.ToLower <> "int" Then
                    ' Add validatitaion rule failed
                    ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL,
                                                                        String.Format(LangResource.EnumDatabaseTable0ColumnIDNotValid, item.DatabaseTable)))
                    ' Reached when the first column is not named id in any case, is not the
                    ' primary key, or is not of type int.
                    Return False
                End If
                ' Check VALUE column informations
                If columnInfos(1).Name.ToLower <> "value" Or
                   columnInfos(1).Pk Or
                   columnInfos(1).Type.ToLower <> "nvarchar" Or
                   columnInfos(1).CharMaxLenght <> 255 Then
                    ' Add validatitaion rule failed
                    ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL,
                                                                        String.Format(LangResource.EnumDatabaseTable0ColumnVALUENotValid, item.DatabaseTable)))
                    ' Reached when the second column is not named value in any case, is part of
                    ' the primary key, is not nvarchar, or has a CharMaxLenght other than 255.
                    Return False
                End If

                ' Create enum repository to get enum items
                Dim enumRepository As New EnumRepository(Manifest)
                ' Loads the rows stored in this enum list's table so they can be compared with the
                ' manifest's items.
                Dim enumItems = enumRepository.GetByEnumDefinition(item)
                ' Get ordered list by keys
                Dim enumItemsOrdered = enumItems.OrderBy(Function(x) x.Key)
                ' Get ordered list of items in manifest
                Dim EnumItemsManifestOrdered = item.Items.OrderBy(Function(x) x.Key)
                ' Compare item count
                If enumItemsOrdered.Count <> EnumItemsManifestOrdered.Count Then
                    ' Add validatitaion rule failed
                    ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL,
                                                                        String.Format(LangResource.EnumDatabaseTable0ItemCount1DoesNotMatchWithManifestCount2, item.DatabaseTable, enumItemsOrdered.Count, EnumItemsManifestOrdered.Count)))
                    ' Both sides are sorted by key first, so stored order does not matter; for
                    ' example, stored keys 2,1 and manifest keys 1,2 both become 1,2 and pass this
                    ' count check, while three stored rows against two manifest items fail here.
                    Return False
                End If

                ' Loop through items
                For f As Integer = 0 To enumItemsOrdered.Count - 1
                    ' Check integrity and Compare item
                    If Not enumItemsOrdered(f).Equals(EnumItemsManifestOrdered(f)) Then
                        ' Add validatitaion rule failed
                        ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL,
                                                                        String.Format(LangResource.EnumDatabaseTable0Item12DoesNotMatchWithManifestItem34ListIdex5, item.DatabaseTable, enumItemsOrdered(f).Key, enumItemsOrdered(f).Value, EnumItemsManifestOrdered(f).Key, EnumItemsManifestOrdered(f).Value, f)))
                        ' Items are paired by position after sorting, so a key or value that
                        ' differs at index f is reported with both pairs and the index; only the
                        ' first difference is reported.
                        Return False
                    End If
                Next
            Next

            ' Reached only when every enum list passed all checks; an empty EnumLists also returns
            ' True.
            Return True
        End Function

        Private Function VerifyEntityTables() As Boolean

            ' Reset on each call so MismatchFields reflects only this verification run.
            LocalMismatchFields = New List(Of String)
            ' create entity table repository with given manifest
            Dim repositoryEntityTable As New EntityTableRepository(Manifest, EntityType)

            ' create entity table FK repository with given manifest
            Dim repositoryFKTable As New EntityTableFKRepository(Manifest, EntityType)

            ' Check if table exists
            If Not repositoryEntityTable.TableExists() Then
                ' Add validatitaion rule failed
                ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL,
                                                                    LangResource.DynamicEntityDatabaseTableDoesNotExist))
                ' Without the table nothing else can be compared, so one failure rule is added and
                ' the column checks are skipped.
                Return False
            End If

            ' Get table informations
            Dim tableInfos = repositoryEntityTable.GetTableInfo(Manifest)

            ' Get all FK infos from table
            Dim tableFKInfos = repositoryFKTable.GetTableFKInfo


            ' Starts True and is only ever cleared, so one failing field makes the whole entity
            ' check fail while the loop still checks and reports every other field.
            Dim tableStructureMatches As Boolean = True
            ' Collects the expected column names of non-formula fields; VerifyColumnStructure uses
            ' it to find table columns that no field accounts for.
            Dim entityColumnNamesList As New List(Of String)
            ' Loop through all properties and find field attributes
            For Each item In EntityType.GetProperties.SortByName
                ' Properties without a BaseFieldAttribute are ignored entirely, so they neither
                ' need a column nor claim one.
                Dim att As BaseFieldAttribute = item.GetCustomAttribute(Of BaseFieldAttribute)
                If att IsNot Nothing Then
                    ' Do not add formulas
                    If Not att.IsFormula Then entityColumnNamesList.Add(att.DatabaseColumn)

                    ' Find entiry field in table informations and check datatype, constraints and default value
                    If Not FindEntityFieldInTableInfo(tableInfos, att) Then
                        ' Every field's check runs even after a failure, so each mismatched field
                        ' gets its own rule and its own entry in MismatchFields.
                        tableStructureMatches = False
                    End If

                    ' Check if field is an enumfield then verify FK constraints
                    If TypeOf att Is EnumFieldAttribute AndAlso Not FindEntityEnumFieldInFKInfo(tableFKInfos, DirectCast(att, EnumFieldAttribute)) Then
                        tableStructureMatches = False
                    End If

                End If
            Next

            ' Check column structure if entity structure matches table structure
            Dim tabelStrutureMatchesEntityStructure As Boolean = VerifyColumnStructure(tableInfos, entityColumnNamesList)

            ' Return final result

            If (tableStructureMatches And tabelStrutureMatchesEntityStructure) Then
                ' Add validatitaion rule success
                ValidationResult.Rules.Add(New ValidationRuleSucces(LangResource.MSSQL,
                                                                    LangResource.SuccesfullyMatchedDynamicEntityTableWithEntityDefinitionFromManifest))
                ' A single success rule sums up the entity check once every field matched and no
                ' unclaimed column was found.
                Return True
            Else
                ' Add validatitaion rule failed
                ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL,
                                                                    LangResource.UnableToMatchDynamicEntityTableWithEntityDefinitionFromManifest))
                ' The summary failure rule follows the detailed rules already added for each
                ' mismatched field or unknown column.
                Return False
            End If

        End Function

        ''' <summary>
        ''' Finds table columns that no entity field claims: it starts with all columns, removes one
        ''' per expected name, and reports whatever is left, each with its name and Cid.
        ''' </summary>
        Private Function VerifyColumnStructure(tableInfo As IEnumerable(Of SchemeTableColumn), columnNamesList As List(Of String)) As Boolean

            Dim tableStructureMatchesEntityStructure = True
            ' Only columns with a non-negative Cid take part; ToList makes a separate list, so
            ' removing entries does not change tableInfo.
            Dim entityStructureList = tableInfo.Where(Function(x) x.Cid >= 0).ToList


            ' Eliminate every column present in lisr of column names
            For Each columnName In columnNamesList

                ' Set spare variable to nothing to compare after the loop
                Dim tableInfoCollumn As SchemeTableColumn = Nothing

                ' Find collumn info to given columnName
                For Each info In entityStructureList
                    ' Names are compared case-insensitively, so a field column "Name" claims table
                    ' column "NAME".
                    If info.Name.ToLower = columnName.ToLower() Then
                        tableInfoCollumn = info
                        Exit For
                    End If
                Next

                ' column name was found then eliminate element from mismatch list
                If tableInfoCollumn IsNot Nothing Then
                    ' Only the first matching column is removed per name; a name with no column is
                    ' simply skipped here, since FindEntityFieldInTableInfo already reports
                    ' missing fields.
                    entityStructureList.Remove(tableInfoCollumn)
                End If

            Next


            ' if no entries are left then everthing is fine
            For Each info In entityStructureList
                ' Add validatitaion rule failed
                ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL,
                                                                    String.Format(LangResource.UnknownColumnWithName0CID1PresentInDynamicEntityTable, info.Name, info.Cid)))
                ' Example: table columns id, name and note, with fields claiming id and name,
                ' leave note, which is reported and makes the result False.
                tableStructureMatchesEntityStructure = False
            Next

            ' Return final result
            Return tableStructureMatchesEntityStructure
        End Function

        ''' <summary>
        ''' Looks for a column whose name matches the field's DatabaseColumn and whose type and
        ''' constraints all meet the field's rules, and returns True at the first such column. If
        ''' none qualifies, whether the column is absent or only differs, the field name goes to
        ''' LocalMismatchFields and one failure rule is added.
        ''' </summary>
        Private Function FindEntityFieldInTableInfo(tableInfo As IEnumerable(Of SchemeTableColumn), att As BaseFieldAttribute) As Boolean

            ' find table info by database column
            For Each Info In tableInfo
                '  if found then verify field properties
                If Info.Name.ToLower = att.DatabaseColumn.ToLower Then
                    ' Get expected column type from field attribute
                    Dim databaseColumnTypeFormated As String = FieldTypeHelper.SwitchFieldDatatypeSchema(att.GetType, att)

                    ' Compare current column type with expected column type
                    ' Datatype does corresponds 
                    ' ----------------------------
                    If FieldTypeHelper.FormatTypeFromDatabase(Info).ToLower = databaseColumnTypeFormated.ToLower Then

                        ' Set local status with true as start
                        Dim localStauts As Boolean = True

                        ' -------------------------------------------------
                        'Check if the primary key flat is set the right way
                        If TypeOf att Is IdFieldAttribute Then
                            ' Id fields must map to a primary-key column, and every other field
                            ' must not be part of the primary key.
                            If Not Info.Pk Then localStauts = False
                        Else
                            If Info.Pk Then localStauts = False
                        End If

                        ' - check integer and double but also boolean columns have a default value
                        If TypeOf att Is IntegerFieldAttribute Or
                            TypeOf att Is DoubleFieldAttribute Or
                            TypeOf att Is BooleanFieldAttribute Then
                            ' Integer and double and boolen does have default value 0
                            If Info.DefaultValue <> "((0))" Then localStauts = False
                        ElseIf TypeOf att Is EnumFieldAttribute Then
                            ' Enum does have the default value as stated in EnumFieldAttribute
                            Dim enumAtt As EnumFieldAttribute = DirectCast(att, EnumFieldAttribute)
                            ' The stored default must be the enum's DefaultValueIndex wrapped in
                            ' double parentheses, so index 3 expects "((3))"; integer, double and
                            ' boolean fields expect "((0))", and all other fields must have no
                            ' default.
                            If Info.DefaultValue <> String.Format("(({0}))", enumAtt.DefaultValueIndex) Then localStauts = False
                        Else
                            ' No other columns have default value
                            If Info.DefaultValue <> "" Then localStauts = False
                        End If

                        ' Check if Id, Enum, Integer, Double and Boolean columns cannot be null
                        If TypeOf att Is IdFieldAttribute Or
                            TypeOf att Is EnumFieldAttribute Or
                            TypeOf att Is IntegerFieldAttribute Or
                            TypeOf att Is DoubleFieldAttribute Or
                            TypeOf att Is BooleanFieldAttribute Then
                            ' Id, enum, integer, double and boolean columns must be NOT NULL; all
                            ' other columns must allow nulls.
                            If Not Info.NotNull Then localStauts = False
                        Else
                            ' No other column can have such constraint
                            If Info.NotNull Then localStauts = False
                        End If

                        ' Check if String, Text and Concat columns have the expected collation
                        If TypeOf att Is StringFieldAttribute Or
                            TypeOf att Is TextFieldAttribute Or
                           TypeOf att Is ConcatFieldAttribute Then
                            ' String, text and concat columns must use the Latin1_General_CI_AS
                            ' collation; other columns must have none, and because VB treats
                            ' Nothing as equal to an empty string, either an empty or a missing
                            ' collation passes.
                            If Info.CollationName <> "Latin1_General_CI_AS" Then localStauts = False
                        Else
                            ' No other column is allowed to have collation type
                            If Info.CollationName <> Nothing Then localStauts = False
                        End If

                        ' Only a column that passed the type check and every constraint check ends
                        ' the search; otherwise the loop goes on to any further column with the
                        ' same name.
                        If localStauts Then
                            Return True
                        End If
                    End If
                End If
            Next

            ' Reached both when no column has the name and when a same-named column fails any
            ' check, so the message says the field is not present in either case.
            LocalMismatchFields.Add(att.Name)
            ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL,
                                                        String.Format(LangResource.EntityField0WithColumnName1NotPresentInDynamicEntityTable, att.Name, att.DatabaseColumn)))

            Return False
        End Function

        ''' <summary>
        ''' Checks that an enum field's column has a foreign key to its enum list's table with the
        ''' expected name, columns and rules. It records a failure rule naming the first problem
        ''' found, and returns True only when every property matches.
        ''' </summary>
        Private Function FindEntityEnumFieldInFKInfo(fkInfoList As IEnumerable(Of SchemeFKColumn), att As EnumFieldAttribute) As Boolean

            ' set spare log text
            Dim logMessage As String = Nothing

            ' Index the correct enum list of field attribute
            Dim enumFieldList As EnumFieldList = Nothing
            ' Looks up the field's enum list in the manifest by EnumListId; the first match wins.
            For Each item In Manifest.EnumLists
                If item.Id = att.EnumListId Then
                    enumFieldList = item
                    Exit For
                End If
            Next

            ' Without the enum list there is no target table to compare against, so the foreign
            ' key search below is skipped and this text goes into the failure message.
            If enumFieldList Is Nothing Then logMessage = "ENUM FIELD LIST NOT FOUND"


            Dim enumFKInfo As SchemeFKColumn = Nothing

            If enumFieldList IsNot Nothing Then
                ' index the correct fkInfo list item by field attribute database column
                For Each item In fkInfoList
                    ' The foreign key is found by its referencing column name, compared
                    ' case-insensitively; the first match is used.
                    If item.FKCOLUMN_NAME.ToLower = att.DatabaseColumn.ToLower Then
                        enumFKInfo = item
                        Exit For
                    End If
                Next

                If enumFKInfo Is Nothing Then logMessage = "FK NOT FOUND"
            End If


            ' if fk enumeration and FK Info is not null
            ' - then verify name, fktable, fkcolumn
            If enumFieldList IsNot Nothing And enumFKInfo IsNot Nothing Then

                ' point to element for easy access
                Dim fkInfo As SchemeFKColumn = enumFKInfo

                ' Set spare 
                Dim isSuccess As Boolean
                ' Holds the expected constraint name built below.
                Dim notExpectedName As String

                ' set initial state to expected constraints and start adding missmatch element 

                ' Verify FK name
                isSuccess = True
                ' Builds FK_<entity table>_<enum table>_<column>; for example, entity table
                ' Contacts, enum table Status and column StatusId give
                ' FK_contacts_status_StatusId, and the comparison below ignores case.
                notExpectedName = String.Format("FK_{0}_{1}_{2}", Manifest.EntityDefinition.DatabaseTable.ToLower,
                                                enumFieldList.DatabaseTable.ToLower, att.DatabaseColumn)
                ' Each check runs only while isSuccess is still True, so logMessage keeps the name
                ' of the first property that failed.
                If isSuccess AndAlso fkInfo.FK_NAME.ToLower <> notExpectedName.ToLower Then
                    isSuccess = False
                    logMessage = "FK_NAME"
                End If
                If isSuccess AndAlso fkInfo.FKCOLUMN_NAME.ToLower <> att.DatabaseColumn.ToLower Then
                    isSuccess = False
                    logMessage = "FKCOLUMN_NAME"
                End If
                If isSuccess AndAlso fkInfo.PKTABLE_NAME.ToLower <> enumFieldList.DatabaseTable.ToLower Then
                    isSuccess = False
                    logMessage = "PKTABLE_NAME"
                End If
                ' The key must reference the enum table's id column, matching the enum table
                ' layout checked in VerifyEnumTables.
                If isSuccess AndAlso fkInfo.PKCOLUMN_NAME.ToLower <> "id" Then
                    isSuccess = False
                    logMessage = "PKCOLUMN_NAME"
                End If
                ' The update rule and the delete rule must each equal 1.
                If isSuccess AndAlso fkInfo.UPDATE_RULE <> 1 Then
                    isSuccess = False
                    logMessage = "UPDATE_RULE"
                End If
                If isSuccess AndAlso fkInfo.DELETE_RULE <> 1 Then
                    isSuccess = False
                    logMessage = "DELETE_RULE"
                End If


                If isSuccess Then
                    Return True
                End If

            End If


            ' veirfy and return result
            ValidationResult.Rules.Add(New ValidationRuleFailed(LangResource.MSSQL,
                                        String.Format(LangResource.EntityField0WithColumnName1DoesNotHaveCorrectForeignKeyConstraintWithEnumTable23, att.Name, att.DatabaseColumn, If(enumFieldList IsNot Nothing, enumFieldList.DatabaseTable, Nothing), logMessage)))

            ' Reached for a missing enum list, a missing foreign key, or any failing property; the
            ' message carries the enum table name, Nothing when the list was not found, and
            ' logMessage naming the cause.
            Return False
        End Function

#End Region

    End Class

End Namespace
