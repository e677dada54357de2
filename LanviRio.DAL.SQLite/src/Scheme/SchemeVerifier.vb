Imports LanviRio.Common
Imports LanviRio.Domain.Manifest
Imports System.Reflection
Imports LanviRio.Domain.FieldAttribute
Imports LanviRio.Domain

Namespace Scheme
    ''' <summary>
    ''' Checks that the SQLite tables behind one entity type, and every lookup (enum) table named in
    ''' the manifest, match the manifest and the entity's field attributes. VerifyDatabase checks
    ''' the enum tables first and checks the entity table only if all of them pass. Every check
    ''' writes failed or success rules into the shared ValidationResult. The entity step also
    ''' gathers the names of mismatching fields into a list that MismatchFields exposes. Enum checks
    ''' stop at the first problem, while entity checks go on through every field so that all
    ''' failures are reported.
    ''' </summary>
    Public Class SchemeVerifier
        ''' <summary>
        ''' Create scheme verifier object
        ''' </summary>
        ''' <param name="validationResult">validation result</param>
        ''' <param name="manifest">manifest</param>
        ''' <param name="entityType">entity type</param>
        Public Sub New(validationResult As ValidationResult, manifest As IManifest, entityType As Type)
            ' Arguments are stored as given without checks, and no database work happens until
            ' VerifyDatabase is called.
            _ValidationResult = validationResult
            _Manifest = manifest
            _EntityType = entityType
        End Sub

        Public ReadOnly Property ValidationResult As ValidationResult

        Public ReadOnly Property Manifest As IManifest

        Public ReadOnly Property EntityType As Type

        ''' <summary>
        ''' Stays Nothing until VerifyEntityTables runs, so MismatchFields returns Nothing if
        ''' VerifyDatabase was never called or stopped during the enum check.
        ''' </summary>
        Private LocalMismatchFields As List(Of String)
        Public ReadOnly Property MismatchFields As IEnumerable(Of String)
            Get
                Return LocalMismatchFields
            End Get
        End Property

        ''' <summary>
        ''' Order matters: an enum failure returns False at once, the entity table is never checked
        ''' and MismatchFields is not filled.
        ''' </summary>
        Public Function VerifyDatabase() As Boolean
            If Not VerifyEnumTables() Then Return False
            If Not VerifyEntityTables() Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Returns False at the first enum list that fails, after adding exactly one failed rule
        ''' for it. No success rule is ever added for enum tables.
        ''' </summary>
        Private Function VerifyEnumTables() As Boolean
            'Loop through enum lists
            For Each EnumList In Manifest.EnumLists
                'Get repository for specific enum list
                Dim EnumRepo As New Repositories.EnumTableRepository(Manifest, EnumList)

                'Test if the table exists
                If Not EnumRepo.TableExists Then
                    ValidationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, String.Format(Language.My.Resources.LangResource.EnumDatabaseTable0DoesNotExist, EnumList.DatabaseTable)))
                    Return False
                End If

                'Check if the table has a good structure (ID, VALUE)
                Dim tableInfo = EnumRepo.GetTableInfo
                ' The table must have exactly two columns, so a table with id, value and one extra
                ' column fails here before the columns are inspected.
                If tableInfo.Count <> 2 Then
                    ValidationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, String.Format(Language.My.Resources.LangResource.EnumDatabaseTable0ColumnCountNotValid, EnumList.DatabaseTable)))
                    Return False
                Else
                    ' Columns are checked by position: column 0 must be named id, be the primary
                    ' key and have type integer, all compared case-insensitively.
                    If tableInfo(0).Name.ToLower <> "id" Or tableInfo(0).Pk <> True Or tableInfo(0).Type.ToLower <> "integer" Then
                        ValidationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, String.Format(Language.My.Resources.LangResource.EnumDatabaseTable0ColumnIDNotValid, EnumList.DatabaseTable)))
                        Return False
                    End If
                    ' Column 1 must be named value, must not be part of the primary key, and must
                    ' have the exact type text varchar(255).
                    If tableInfo(1).Name.ToLower <> "value" Or tableInfo(1).Pk Or tableInfo(1).Type.ToLower <> "varchar(255)" Then
                        ValidationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, String.Format(Language.My.Resources.LangResource.EnumDatabaseTable0ColumnVALUENotValid, EnumList.DatabaseTable)))
                        Return False
                    End If
                End If

                'Get items
                Dim enumRepo2 As New Repositories.EnumRepository(Manifest)
                ' Reads the rows stored in this enum list's database table, to compare them with
                ' the items listed in the manifest.
                Dim enumItems2 As IEntityCollection(Of FieldDefinition.IEnumFieldItem) = enumRepo2.GetByEnumDefinition(EnumList)

                'Test if item count matches
                Dim enumList1 = enumItems2.OrderBy(Function(x) x.Key)
                ' Both sides are sorted by Key so that the positional comparison below does not
                ' depend on the order in which rows are stored or items are listed.
                Dim enumList2 = EnumList.Items.OrderBy(Function(x) x.Key)
                ' A count difference is reported before any item is compared, with both counts in
                ' the message.
                If enumList1.Count <> enumList2.Count Then
                    ValidationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, String.Format(Language.My.Resources.LangResource.EnumDatabaseTable0ItemCount1DoesNotMatchWithManifestCount2, EnumList.DatabaseTable, enumList1.Count, enumList2.Count)))
                    Return False
                End If

                For i As Integer = 0 To enumList1.Count - 1
                    ' Compares item pairs by position in key order using Equals. For example,
                    ' database keys 1,2,3 against manifest keys 1,2,4 fail at index 2, and that
                    ' index is put into the message.
                    If Not enumList1(i).Equals(enumList2(i)) Then
                        ValidationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, String.Format(Language.My.Resources.LangResource.EnumDatabaseTable0Item12DoesNotMatchWithManifestItem34ListIdex5, EnumList.DatabaseTable, enumList1(i).Key, enumList1(i).Value, enumList2(i).Key, enumList2(i).Value, i)))
                        Return False
                    End If
                Next
            Next

            'If no failures occured we probably have no db problems with the loaded enum-table
            Return True
        End Function

        Private Function VerifyEntityTables() As Boolean
            ' Replaced with a new list on every run, so fields from an earlier run are not carried
            ' over.
            LocalMismatchFields = New List(Of String)

            'Get repositories
            Dim repoTable As New Repositories.EntityTableRepository(Manifest, EntityType)
            Dim repoTableFK As New Repositories.EntityTableFKRepository(Manifest, EntityType)

            'Test if entity table exists
            If Not repoTable.TableExists Then
                ValidationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, Language.My.Resources.LangResource.DynamicEntityDatabaseTableDoesNotExist))
                Return False
            End If

            'Get Info
            Dim tableInfo As IEnumerable(Of SchemeTableColumn) = repoTable.GetTableInfo(Manifest)
            ' Foreign-key info is only used for enum fields. Column info is used for every
            ' attributed property and for the unknown-column check.
            Dim tableFKInfo As IEnumerable(Of SchemeFKColumn) = repoTableFK.GetTableFKInfo()

            ' Combined with And across the loop instead of returning early, so every field is
            ' checked and each mismatch gets its own rule and its own MismatchFields entry.
            Dim VerifyOk As Boolean = True 'If verify has not failed in loop

            'Verify entity fields with column structure
            Dim columnNamesList As New List(Of String) 'Used to check if there are column present that doesn't contain a field

            For Each pi As PropertyInfo In EntityType.GetProperties.SortByName
                ' Properties without a BaseFieldAttribute are skipped completely: they are neither
                ' checked nor counted as expected columns.
                Dim att As FieldAttribute.BaseFieldAttribute = pi.GetCustomAttribute(Of BaseFieldAttribute)
                If att IsNot Nothing Then

                    'Add column name to list.
                    If att.IsFormula = False Then columnNamesList.Add(att.DatabaseColumn)

                    'Find entity field in pragma info
                    If Not FindEntityFieldInTableInfo(tableInfo, att) Then VerifyOk = False

                    'Find enum-field in foreign key info
                    If TypeOf att Is FieldAttribute.EnumFieldAttribute Then
                        ' A foreign-key failure adds its own failed rule and also sets VerifyOk
                        ' to False, so the result of this method is False.
                        If Not FindEntityEnumFieldInFKInfo(tableFKInfo, att) Then VerifyOk = False 'the loop does not stop, since the verify will indicate all fields that lead to errors (and not stop when the first one is encountered)
                    End If
                End If

            Next


            'Also check if there are columns present that haven't been added through a model property attribute
            'And verify columnstructure
            Dim VerifyColumnStructureResult As Boolean = VerifyColumnStructure(tableInfo, columnNamesList)

            ' Exactly one summary rule is added: success only when every field matched and the
            ' table has no unknown columns.
            If VerifyOk And VerifyColumnStructureResult Then
                ValidationResult.Rules.Add(New ValidationRuleSucces(Language.My.Resources.LangResource.SQLite, Language.My.Resources.LangResource.SuccesfullyMatchedDynamicEntityTableWithEntityDefinitionFromManifest))
                Return True
            Else
                ValidationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, Language.My.Resources.LangResource.UnableToMatchDynamicEntityTableWithEntityDefinitionFromManifest))
                Return False
            End If

        End Function

        Private Function VerifyColumnStructure(tableInfo As IEnumerable(Of SchemeTableColumn), columnNamesList As List(Of String)) As Boolean
            Dim VerifyColumnStructureResult As Boolean = True

            ' Only columns with Cid of zero or more take part in the unknown-column check. The
            ' list is a copy, so removing from it leaves tableInfo unchanged.
            Dim columnProperties As List(Of SchemeTableColumn) = tableInfo.Where(Function(x) x.Cid >= 0).ToList

            'Delete columns
            For Each name In columnNamesList
                Dim element As SchemeTableColumn = Nothing
                For Each pi In columnProperties
                    ' Names are matched case-insensitively, and only the first matching column is
                    ' removed for each expected name.
                    If pi.Name.ToLower = name.ToLower Then
                        element = pi
                        Exit For
                    End If
                Next

                If element IsNot Nothing Then columnProperties.Remove(element)
            Next

            'Final check to see if all columns are from the list
            For Each pi In columnProperties
                ValidationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, String.Format(Language.My.Resources.LangResource.UnknownColumnWithName0CID1PresentInDynamicEntityTable, pi.Name, pi.Cid)))
                VerifyColumnStructureResult = False
            Next

            Return VerifyColumnStructureResult
        End Function

        ''' <summary>
        ''' Succeeds when a column with the same name (case-insensitive) passes all row checks. If
        ''' no such column exists, the field is added to MismatchFields and a failed rule is added.
        ''' </summary>
        Private Function FindEntityFieldInTableInfo(tableInfo As IEnumerable(Of SchemeTableColumn), att As BaseFieldAttribute) As Boolean
            For Each ti In tableInfo
                If ti.Name.ToLower = att.DatabaseColumn.ToLower Then
                    ' The expected type text comes from FieldTypeHelper for this attribute type
                    ' and is compared with the column type after lower-casing both.
                    Dim databaseType As String = Helpers.FieldTypeHelper.SwitchFieldDatatype(att.GetType, att).ToLower
                    If ti.Type.ToLower = databaseType Then
                        Dim RowIsOk As Boolean = True

                        'Check is-PK
                        If TypeOf att Is IdFieldAttribute Then
                            If ti.Pk = False Then RowIsOk = False
                        Else
                            If ti.Pk = True Then RowIsOk = False
                        End If

                        'Check default
                        If TypeOf att Is IntegerFieldAttribute Or TypeOf att Is DoubleFieldAttribute Or TypeOf att Is BooleanFieldAttribute Then
                            If ti.DefaultValue <> 0.ToString Then RowIsOk = False
                        ElseIf TypeOf att Is EnumFieldAttribute Then
                            Dim enumAtt As EnumFieldAttribute = att
                            ' For enum fields, the default must equal DefaultValueIndex written as
                            ' text. With an index of 2, the column default must read 2.
                            If ti.DefaultValue <> enumAtt.DefaultValueIndex.ToString Then RowIsOk = False
                        Else
                            If ti.DefaultValue <> Nothing Then RowIsOk = False
                        End If

                        'Check if-NOTNULL
                        If TypeOf att Is EnumFieldAttribute Or TypeOf att Is IntegerFieldAttribute Or TypeOf att Is DoubleFieldAttribute Or TypeOf att Is BooleanFieldAttribute Then
                            If ti.NotNull = False Then RowIsOk = False
                        Else
                            If ti.NotNull = True Then RowIsOk = False
                        End If

                        ' A column that has the right name but fails a row check does not end the
                        ' search. The loop keeps going, and without a later passing column it
                        ' falls through to the failure.
                        If RowIsOk Then Return True
                    End If
                End If
            Next

            'No return, so no match
            LocalMismatchFields.Add(att.Name)

            ValidationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, String.Format(Language.My.Resources.LangResource.EntityField0WithColumnName1NotPresentInDynamicEntityTable, att.Name, att.DatabaseColumn)))
            Return False
        End Function

        ''' <summary>
        ''' Checks that an enum field's column carries the required foreign key to its enum table.
        ''' ErrorMessage records which step failed, and it is passed into the failure message.
        ''' </summary>
        Private Function FindEntityEnumFieldInFKInfo(fkInfoList As IEnumerable(Of SchemeFKColumn), att As EnumFieldAttribute) As Boolean
            'Used to generate failure error message
            Dim ErrorMessage As String = Nothing 'Used to generate fail/error message

            'Find enum linked list
            Dim enumList As FieldDefinition.EnumFieldList = Nothing
            For Each el In Manifest.EnumLists
                ' The enum list is found by matching its Id with the attribute's EnumListId. If
                ' none matches, the foreign-key search is skipped.
                If el.Id = att.EnumListId Then
                    enumList = el
                    Exit For
                End If
            Next
            If enumList Is Nothing Then
                ErrorMessage = "ENUM FIELD LIST NOT FOUND"
            End If

            'Find foreign-key in SchemeFKColumns
            Dim fkColumn As SchemeFKColumn = Nothing
            If enumList IsNot Nothing Then
                For Each fki In fkInfoList
                    ' The foreign key is found by matching its source column with the field's
                    ' column name, case-insensitively.
                    If fki.From.ToLower = att.DatabaseColumn.ToLower Then
                        fkColumn = fki
                        Exit For
                    End If
                Next
                If fkColumn Is Nothing Then
                    ErrorMessage = "FK NOT FOUND"
                End If
            End If

            'Test if everything matches
            If enumList IsNot Nothing And fkColumn IsNot Nothing Then
                With fkColumn
                    ' Each check runs only while Ok is still True, so ErrorMessage names the first
                    ' property that differs. For example, a key with ON DELETE CASCADE gives
                    ' "On_Delete".
                    Dim Ok As Boolean = True
                    If Ok AndAlso .From.ToLower <> att.DatabaseColumn.ToLower Then Ok = False : ErrorMessage = "From"
                    If Ok AndAlso .Table.ToLower <> enumList.DatabaseTable.ToLower Then Ok = False : ErrorMessage = "Table"
                    If Ok AndAlso .To.ToLower <> "id" Then Ok = False : ErrorMessage = "To"
                    ' Required foreign-key settings: the key points at the id column, uses ON
                    ' UPDATE CASCADE and ON DELETE RESTRICT, and has match value none.
                    If Ok AndAlso .On_Update.ToLower <> "cascade" Then Ok = False : ErrorMessage = "On_Update"
                    If Ok AndAlso .On_Delete.ToLower <> "restrict" Then Ok = False : ErrorMessage = "On_Delete"
                    If Ok AndAlso .Match.ToLower <> "none" Then Ok = False : ErrorMessage = "Match"

                    If Ok Then Return True
                End With
            End If

            'At this point we know there is a problem and no match was found
            Dim enumTableName As String = If(enumList IsNot Nothing, enumList.DatabaseTable, Nothing)
            ValidationResult.Rules.Add(New ValidationRuleFailed(Language.My.Resources.LangResource.SQLite, String.Format(Language.My.Resources.LangResource.EntityField0WithColumnName1DoesNotHaveCorrectForeignKeyConstraintWithEnumTable23, att.Name, att.DatabaseColumn, enumTableName, ErrorMessage)))
            Return False
        End Function

    End Class
End Namespace
