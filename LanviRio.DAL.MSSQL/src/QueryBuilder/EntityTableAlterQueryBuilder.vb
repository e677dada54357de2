Imports System.Text
Imports LanviRio.Common
Imports LanviRio.Common.Helpers
Imports LanviRio.DAL.MSSQL.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
''' <summary>
''' Builds, without running them, the ordered SQL Server commands that move an existing record table
''' from the configuration held in the base class Manifest to a modified one. GetAlterColumnQuery
''' drives the work. It pairs old and new fields through GetPortableDatabaseFields, derives the
''' removed, resized, re-defaulted and new fields from that pairing, and asks the table helpers for
''' the matching ALTER TABLE statements. Data cleanup follows: orphaned enum values, settings rows
''' for fields that are gone, defaults for new columns and range clamping. The order of the returned
''' list matters, because enum foreign keys and enum tables are dropped first and the keys are
''' recreated only after every column holds a value that exists.
''' </summary>
Public Class EntityTableAlterQueryBuilder
    Inherits EntityBaseQueryBuilder

    Public Sub New(manifest As IManifest, entityType As Type)
        MyBase.New(manifest, entityType)
    End Sub

    ''' <summary>
    ''' Everything goes into the pre-alter list in execution order. Manifest is the configuration
    ''' the table currently matches, and modifiedManifest is the target. Both must describe the same
    ''' table name, or the method throws before returning any commands.
    ''' </summary>
    Public Function GetAlterColumnQuery(modifiedManifest As IManifest) As AlterEntityTableSqlCommands
        Dim xValidateQuery As New SqlCommand()
        Dim xPreAlterQueries As New List(Of SqlCommand)
        Dim xHelperQueries As New SqlCommand()
        Dim xPostAlterQueries As New SqlCommand()

        ' Uses the current Manifest so that the foreign keys dropped are the ones that exist now;
        ' they must go before the enum tables they point at can be dropped.
        Dim xDropQueryBuilder As New EntityTableDropQueryBuilder(Manifest, Manifest.EntityType)
        xPreAlterQueries.Add(xDropQueryBuilder.GetDropEnumForeignKeysQuery())

        ' Every enum table is dropped and rebuilt from the modified configuration, even when its
        ' list did not change.
        For Each xEnumDef As EnumFieldList In Manifest.EnumLists
            Dim xQueryBuilderDrop As New EnumTableDropQueryBuilder(Manifest, xEnumDef)
            xPreAlterQueries.Add(xQueryBuilderDrop.GetDropQuery())
        Next
        For Each xEnumDef As EnumFieldList In modifiedManifest.EnumLists
            Dim xQueryBuilderCreate As New EnumTableCreateQueryBuilder(modifiedManifest, xEnumDef)
            xPreAlterQueries.AddRange(xQueryBuilderCreate.GetCreateTableQuery())
        Next

        ' This check runs after the enum commands are built, but the exception leaves the method
        ' before anything is returned, so none of those commands runs.
        If Manifest.EntityDefinition.DatabaseTable <> modifiedManifest.EntityDefinition.DatabaseTable Then
            Throw New NotImplementedException("Entity table name change is not supported.")
        End If

        ' The map without formula fields drives column changes. The map with formula fields only
        ' supplies field ids for the settings cleanup, so settings on formula fields that still
        ' exist are kept.
        Dim xPortableFields = GetPortableDatabaseFields(Manifest, modifiedManifest, False)
        Dim xPortableFieldsIncudeFormulaFields = GetPortableDatabaseFields(Manifest, modifiedManifest, True)

        Dim xRemovedFields = GetRemovedDatabaseFields(Manifest, modifiedManifest, xPortableFields)
        Dim xUpdatedLengthFields = GetUpdatedLengthDatabaseFields(Manifest, modifiedManifest, xPortableFields)
        Dim xUpdatedEnumFields = GetUpdatedEnumDatabaseFields(Manifest, modifiedManifest, xPortableFields)
        Dim xNewFields = GetNewDatabaseFields(Manifest, modifiedManifest, xPortableFields)

        ' Drops run before adds. A field whose column keeps its name but changes field type is not
        ' portable, so it appears both as removed and as new; dropping first frees the column name
        ' for the ADD.
        xPreAlterQueries.AddRange(GetEntityTableDropColumnQuery(Manifest.EntityDefinition.DatabaseTable, xRemovedFields))
        xPreAlterQueries.AddRange(GetEntityTableAlterLengthColumnQuery(Manifest.EntityDefinition.DatabaseTable, xUpdatedLengthFields))
        xPreAlterQueries.AddRange(GetEntityTableAlterEnumDefaultColumnQuery(Manifest.EntityDefinition.DatabaseTable, xUpdatedEnumFields))
        xPreAlterQueries.AddRange(GetEntityTableAddColumnQuery(Manifest.EntityDefinition.DatabaseTable, xNewFields))

        ' Must run after the enum tables are recreated and before GetCreateEnumForeignKeysQuery,
        ' so that every enum column value exists in its list table when the keys are rebuilt.
        xPreAlterQueries.AddRange(GetEntityTableFixOrphanedEnumRefsQuery(Manifest.EntityDefinition.DatabaseTable, modifiedManifest))
        xPreAlterQueries.AddRange(GetRemoveUnportableFieldsFromStaticTablesQuery(xPortableFieldsIncudeFormulaFields))
        xPreAlterQueries.AddRange(GetNewFieldDefaultQuery(modifiedManifest, xNewFields))
        ' Clamping runs after the new defaults, so a default outside its field's range is also
        ' pulled back into range.
        xPreAlterQueries.AddRange(GetFieldConstraintQuery(modifiedManifest))
        Dim xCreateBuilder As New EntityTableCreateQueryBuilder(modifiedManifest, modifiedManifest.EntityType)
        xPreAlterQueries.Add(xCreateBuilder.GetCreateEnumForeignKeysQuery())
        ' Saved last, so the stored configuration changes only after all the schema and data
        ' commands earlier in the list.
        xPreAlterQueries.Add(GetUpdateManifestTextQuery(modifiedManifest))

        Return New AlterEntityTableSqlCommands(xValidateQuery, xPreAlterQueries, xHelperQueries, xPostAlterQueries)
    End Function

    ''' <summary>
    ''' Returns the non-formula current fields that no portable pair maps to. The match is by
    ''' reference against the pair values, which hold the current-configuration instances.
    ''' </summary>
    Private Function GetRemovedDatabaseFields(databaseManifest As IManifest, modifiedManifest As IManifest, portableFields As Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition)) As IEnumerable(Of IBaseFieldDefinition)
        Dim xReturnList As New List(Of IBaseFieldDefinition)()

        For Each xDatabaseField In databaseManifest.EntityDefinition.Fields
            If xDatabaseField.IsFormula = False Then
                Dim xFoundInModifiedManifest = False
                For Each xValuePair In portableFields
                    If xValuePair.Value Is xDatabaseField Then
                        xFoundInModifiedManifest = True
                    End If
                Next
                If xFoundInModifiedManifest = False Then
                    xReturnList.Add(xDatabaseField)
                End If
            End If
        Next
        Return xReturnList
    End Function

    ''' <summary>
    ''' Mirror of GetRemovedDatabaseFields: returns the non-formula modified fields that are not a
    ''' key of the portable map, so each one needs a new column.
    ''' </summary>
    Private Function GetNewDatabaseFields(databaseManifest As IManifest, modifiedManifest As IManifest, portableFields As Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition)) As IEnumerable(Of IBaseFieldDefinition)
        Dim xReturnList As New List(Of IBaseFieldDefinition)()

        For Each xModifiedField In modifiedManifest.EntityDefinition.Fields
            If xModifiedField.IsFormula = False Then
                Dim xFoundInDbManifest = False
                For Each xValuePair In portableFields
                    If xValuePair.Key Is xModifiedField Then
                        xFoundInDbManifest = True
                    End If
                Next
                If xFoundInDbManifest = False Then
                    xReturnList.Add(xModifiedField)
                End If
            End If
        Next
        Return xReturnList
    End Function

    ''' <summary>
    ''' Adds the pair's Key, which is the modified-configuration instance, so the MaxLenght the
    ''' ALTER helper reads is the new length. Both casts hold because GetPortableDatabaseFields only
    ''' pairs fields of identical runtime type.
    ''' </summary>
    Private Function GetUpdatedLengthDatabaseFields(databaseManifest As IManifest, modifiedManifest As IManifest, portableFields As Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition)) As IEnumerable(Of IBaseFieldDefinition)
        Dim xReturnList As New List(Of IBaseFieldDefinition)()

        For Each xPortedFieldPair In portableFields
            If TypeOf xPortedFieldPair.Key Is StringFieldDefinition Then
                Dim xDatabaseField = CType(xPortedFieldPair.Key, StringFieldDefinition)
                Dim xModifiedField = CType(xPortedFieldPair.Value, StringFieldDefinition)

                If xDatabaseField.MaxLenght <> xModifiedField.MaxLenght Then
                    xReturnList.Add(xDatabaseField)
                End If
            End If
        Next

        Return xReturnList
    End Function

    ''' <summary>
    ''' As with lengths, the field returned is the modified instance, so its DefaultValueKey is the
    ''' new default used for the replacement constraint.
    ''' </summary>
    Private Function GetUpdatedEnumDatabaseFields(databaseManifest As IManifest, modifiedManifest As IManifest, portableFields As Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition)) As IEnumerable(Of IBaseFieldDefinition)
        Dim xReturnList As New List(Of IBaseFieldDefinition)()

        For Each xPortedFieldPair In portableFields
            If TypeOf xPortedFieldPair.Key Is EnumFieldDefinition Then
                Dim xDatabaseField = CType(xPortedFieldPair.Key, EnumFieldDefinition)
                Dim xModifiedField = CType(xPortedFieldPair.Value, EnumFieldDefinition)

                If xDatabaseField.DefaultValueKey <> xModifiedField.DefaultValueKey Then
                    xReturnList.Add(xDatabaseField)
                End If
            End If
        Next

        Return xReturnList
    End Function

    ''' <summary>
    ''' Pairs a current field with a modified field only when the Id, DatabaseColumn and exact
    ''' runtime type all match. For enum fields, the enum list Id and table must match as well. The
    ''' key is the modified field and the value is the current field. If two current fields match
    ''' the same modified field, Dictionary.Add throws.
    ''' </summary>
    Private Function GetPortableDatabaseFields(databaseManifest As IManifest, modifiedManifest As IManifest, includeFormulaFields As Boolean) As Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition)
        Dim xPortableFields As New Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition)()
        For Each xDbField In databaseManifest.EntityDefinition.Fields
            For Each xModifiedField In modifiedManifest.EntityDefinition.Fields
                Dim xPorted = True
                ' Formula fields are excluded on either side unless asked for, so a field that
                ' changes to or from a formula is never paired in the column map.
                If includeFormulaFields = False AndAlso (xDbField.IsFormula Or xModifiedField.IsFormula) Then xPorted = False
                If xDbField.Id <> xModifiedField.Id Then xPorted = False
                If xDbField.DatabaseColumn <> xModifiedField.DatabaseColumn Then xPorted = False
                If xDbField.[GetType]() IsNot xModifiedField.[GetType]() Then xPorted = False

                Dim xDbFieldEnum = TryCast(xDbField, IEnumFieldDefinition)
                Dim xModifiedFieldEnum = TryCast(xModifiedField, IEnumFieldDefinition)
                ' Both operands of And are always evaluated, which is harmless here because both
                ' are plain null tests.
                If xDbFieldEnum IsNot Nothing And xModifiedFieldEnum IsNot Nothing Then
                    If xDbFieldEnum.EnumList.Id <> xModifiedFieldEnum.EnumList.Id Then xPorted = False
                    If xDbFieldEnum.EnumList.DatabaseTable <> xModifiedFieldEnum.EnumList.DatabaseTable Then xPorted = False

                End If

                ' Exit For stops at the first match, so each current field pairs with at most one
                ' modified field.
                If xPorted Then
                    xPortableFields.Add(xModifiedField, xDbField)
                    Exit For
                End If
            Next
        Next

        'Check for missing Id and Modified (these must exist in both databaseManifest and modifiedManifest)
        Dim xHasId = False
        ' The Id and Modified fields are required to carry over, so any change that drops or
        ' re-types either one fails with InvalidConstraintException instead of producing commands.
        Dim xHasModified = False

        For Each xPortedField In xPortableFields
            If TypeOf xPortedField.Key Is IIdFieldDefinition Then
                xHasId = True
            End If
            If TypeOf xPortedField.Key Is IModifiedFieldDefinition Then
                xHasModified = True
            End If
        Next

        If Not xHasId Then
            Throw New InvalidConstraintException("Portable fields list must contain an IIdFieldDefiniton field.")
        End If
        If Not xHasModified Then
            Throw New InvalidConstraintException("Portable fields list must contain an IModifiedFieldDefinition field.")
        End If

        Return xPortableFields
    End Function

    Private Function GetTransferDataBetweenTablesQuery(tableNameSource As String, tableNameDestination As String, portableFields As Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition)) As SqlCommand
        Dim xCommand As New SqlCommand()

        Dim xSqlBuilder As New StringBuilder()
        xSqlBuilder.Append("INSERT INTO ")
        xSqlBuilder.Append(tableNameDestination)
        xSqlBuilder.Append(" ( ")
        Dim xAddComma = True
        For Each xValuePair In portableFields
            If xAddComma = False Then xSqlBuilder.Append(",")
            xSqlBuilder.Append(xValuePair.Key.DatabaseColumn)
            xAddComma = False
        Next
        xSqlBuilder.Append(" ) ")

        xSqlBuilder.Append(" SELECT ")
        xAddComma = True
        For Each xValuePair In portableFields
            If xAddComma = False Then xSqlBuilder.Append(",")
            xSqlBuilder.Append(xValuePair.Value.DatabaseColumn)
            xAddComma = False
        Next
        xSqlBuilder.Append(" FROM ")
        xSqlBuilder.Append(tableNameSource)
        xSqlBuilder.Append(";")

        xCommand.CommandText = xSqlBuilder.ToString()
        Return xCommand
    End Function

    ''' <summary>
    ''' Every enum column in the modified configuration, including newly added ones, has values that
    ''' are missing from its list table reset to the field's default key. Rows where the column is
    ''' NULL are left alone, because NOT IN yields unknown for NULL.
    ''' </summary>
    Private Function GetEntityTableFixOrphanedEnumRefsQuery(tableName As String, modifiedManifest As IManifest) As IEnumerable(Of SqlCommand)
        Dim xReturnList As New List(Of SqlCommand)()
        For Each xField As IBaseFieldDefinition In modifiedManifest.EntityDefinition.Fields
            If TypeOf xField Is IEnumFieldDefinition Then
                Dim xEnumField As EnumFieldDefinition = CType(xField, EnumFieldDefinition)
                Dim xCommand As New SqlCommand()
                ' DefaultValueKey is written into the SQL text as a literal rather than passed as
                ' a parameter. For example, default key 3 gives "SET col=3 WHERE col NOT IN
                ' (SELECT id FROM list)".
                xCommand.CommandText = String.Format("UPDATE {0} SET {1}={3} WHERE {1} NOT IN (SELECT id FROM {2});", tableName, xEnumField.DatabaseColumn, xEnumField.EnumList.DatabaseTable, xEnumField.DefaultValueKey)
                xReturnList.Add(xCommand)
            End If
        Next

        Return xReturnList
    End Function

    ''' <summary>
    ''' Deletes rows in the settings tables whose field id is zero or more and not among the
    ''' surviving field ids. Negative ids are never touched. For example, surviving ids 1, 2 and 5
    ''' give "NOT IN (1,2,5)".
    ''' </summary>
    Private Function GetRemoveUnportableFieldsFromStaticTablesQuery(portableFields As Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition)) As IEnumerable(Of SqlCommand)
        Dim xReturnList As New List(Of SqlCommand)()

        Dim xSbIds As New StringBuilder()
        If portableFields.Any Then
            Dim xFirst = True
            For Each xPair As KeyValuePair(Of IBaseFieldDefinition, IBaseFieldDefinition) In portableFields
                If Not xFirst Then xSbIds.Append(",")
                xSbIds.Append(xPair.Key.Id)
                xFirst = False
            Next
            Dim xIdList = xSbIds.ToString()

            ' Condition values are removed before their conditions, because they are found through
            ' a subquery on tbl_conditions that would miss them once the parent rows were gone.
            xReturnList.Add(New SqlCommand(String.Format("DELETE FROM tbl_conditions_values WHERE Condition_id IN (SELECT Id FROM tbl_conditions WHERE Entity_field_id >= 0 AND  Entity_field_id NOT IN ({0}));", xIdList)))
            xReturnList.Add(New SqlCommand(String.Format("DELETE FROM tbl_conditions WHERE Entity_field_id >= 0 AND Entity_field_id NOT IN ({0});", xIdList)))
            xReturnList.Add(New SqlCommand(String.Format("DELETE FROM tbl_filters_view WHERE Field_id >= 0 AND Field_id NOT IN ({0});", xIdList)))
            xReturnList.Add(New SqlCommand(String.Format("DELETE FROM tbl_print_entity_report_columns WHERE FieldId >= 0 AND FieldId NOT IN ({0});", xIdList)))
            xReturnList.Add(New SqlCommand(String.Format("DELETE FROM tbl_print_entity_summary_rows WHERE FieldId >= 0 AND FieldId NOT IN ({0});", xIdList)))
            xReturnList.Add(New SqlCommand(String.Format("DELETE FROM tbl_export_excel_entity_table_columns WHERE FieldId >= 0 AND FieldId NOT IN ({0});", xIdList)))
            xReturnList.Add(New SqlCommand(String.Format("DELETE FROM tbl_export_csv_entity_table_columns WHERE FieldId >= 0 AND FieldId NOT IN ({0});", xIdList)))
            xReturnList.Add(New SqlCommand(String.Format("DELETE FROM tbl_export_email_app WHERE FieldId >= 0 AND FieldId NOT IN ({0});", xIdList)))
        Else
            ' With no surviving fields, the same tables are emptied completely, including rows
            ' with negative ids.
            xReturnList.Add(New SqlCommand("DELETE FROM tbl_conditions_values;"))
            xReturnList.Add(New SqlCommand("DELETE FROM tbl_conditions;"))
            xReturnList.Add(New SqlCommand("DELETE FROM tbl_filters_view;"))
            xReturnList.Add(New SqlCommand("DELETE FROM tbl_print_entity_report_columns;"))
            xReturnList.Add(New SqlCommand("DELETE FROM tbl_print_entity_summary_rows;"))
            xReturnList.Add(New SqlCommand("DELETE FROM tbl_export_excel_entity_table_columns;"))
            xReturnList.Add(New SqlCommand("DELETE FROM tbl_export_csv_entity_table_columns;"))
            xReturnList.Add(New SqlCommand("DELETE FROM tbl_export_email_app;"))
        End If
        Return xReturnList
    End Function

    ''' <summary>
    ''' The DELETE followed by INSERT leaves exactly one stored configuration row. The checksum is
    ''' computed from the same raw text that is saved.
    ''' </summary>
    Private Function GetUpdateManifestTextQuery(modifiedManifest As IManifest) As SqlCommand
        Dim xCommand As New SqlCommand() With {
           .CommandText = "DELETE FROM tbl_manifest; INSERT INTO tbl_manifest (Manifest,Checksum) VALUES (@manifestText,@checksum);"
        }

        ' Both values go in as parameters, so the raw configuration text needs no escaping.
        xCommand.Parameters.Add("@manifestText", SqlDbType.NVarChar).Value = modifiedManifest.ManifestRawContents
        xCommand.Parameters.Add("@checksum", SqlDbType.NVarChar).Value = ChecksumHelper.GetHash(modifiedManifest.ManifestRawContents)

        Return xCommand
    End Function

    ''' <summary>
    ''' Sets every existing row of each new column to the field's default value. Runtime types are
    ''' compared exactly, so subclasses of these definitions, and field types not listed, such as
    ''' enum fields, get no command here.
    ''' </summary>
    Private Function GetNewFieldDefaultQuery(modifiedManifest As IManifest, newFields As IEnumerable(Of IBaseFieldDefinition)) As IEnumerable(Of SqlCommand)
        Dim xReturnList As New List(Of SqlCommand)()

        ' The current table name is safe to use for the modified fields because
        ' GetAlterColumnQuery has already required both names to match.
        Dim xEntityTable = Manifest.EntityDefinition.DatabaseTable

        For Each xNewField In newFields
            Dim xFieldType = xNewField.[GetType]()
            If xFieldType = GetType(StringFieldDefinition) Then
                Dim xNewStringField = CType(xNewField, StringFieldDefinition)
                ' Blank or whitespace-only default text is skipped, so those columns keep whatever
                ' value ADD gave them.
                If Not String.IsNullOrWhiteSpace(xNewStringField.DefaultText) Then
                    Dim xCommand As New SqlCommand()
                    xCommand.CommandText = String.Format("UPDATE {0} SET {1} = @defaultValue;", xEntityTable, xNewField.DatabaseColumn)
                    xCommand.Parameters.Add("@defaultValue", SqlDbType.NVarChar).Value = xNewStringField.DefaultText
                    xReturnList.Add(xCommand)
                End If
            ElseIf xFieldType = GetType(TextFieldDefinition) Then
                Dim xNewTextField = CType(xNewField, TextFieldDefinition)
                If Not String.IsNullOrWhiteSpace(xNewTextField.DefaultText) Then
                    Dim xCommand As New SqlCommand()
                    xCommand.CommandText = String.Format("UPDATE {0} SET {1} = @defaultValue;", xEntityTable, xNewField.DatabaseColumn)
                    xCommand.Parameters.Add("@defaultValue", SqlDbType.NVarChar).Value = xNewTextField.DefaultText
                    xReturnList.Add(xCommand)
                End If
            ElseIf xFieldType = GetType(IntegerFieldDefinition) Then
                Dim xNewIntField = CType(xNewField, IntegerFieldDefinition)
                Dim xCommand As New SqlCommand()
                xCommand.CommandText = String.Format("UPDATE {0} SET {1} = @defaultValue;", xEntityTable, xNewField.DatabaseColumn)
                ' Non-text types always get an update, even when the default is the type's zero
                ' value.
                xCommand.Parameters.Add("@defaultValue", SqlDbType.Int).Value = xNewIntField.DefaultValue
                xReturnList.Add(xCommand)
            ElseIf xFieldType = GetType(ColorFieldDefinition) Then
                Dim xNewColorField = CType(xNewField, ColorFieldDefinition)
                Dim xCommand As New SqlCommand()
                xCommand.CommandText = String.Format("UPDATE {0} SET {1} = @defaultValue;", xEntityTable, xNewField.DatabaseColumn)
                ' A color is stored as its 32-bit ARGB integer, so opaque white becomes -1.
                xCommand.Parameters.Add("@defaultValue", SqlDbType.Int).Value = xNewColorField.DefaultValue.ToArgb()
                xReturnList.Add(xCommand)
            ElseIf xFieldType = GetType(BooleanFieldDefinition) Then
                Dim xNewBoolField = CType(xNewField, BooleanFieldDefinition)
                Dim xCommand As New SqlCommand()
                xCommand.CommandText = String.Format("UPDATE {0} SET {1} = @defaultValue;", xEntityTable, xNewField.DatabaseColumn)
                xCommand.Parameters.Add("@defaultValue", SqlDbType.Bit).Value = xNewBoolField.DefaultValue
                xReturnList.Add(xCommand)
            ElseIf xFieldType = GetType(DoubleFieldDefinition) Then
                Dim xNewDoubleField = CType(xNewField, DoubleFieldDefinition)
                Dim xCommand As New SqlCommand()
                xCommand.CommandText = String.Format("UPDATE {0} SET {1} = @defaultValue;", xEntityTable, xNewField.DatabaseColumn)
                xCommand.Parameters.Add("@defaultValue", SqlDbType.Float).Value = xNewDoubleField.DefaultValue
                xReturnList.Add(xCommand)
            ElseIf xFieldType = GetType(DateFieldDefinition) Then
                Dim xNewDateField = CType(xNewField, DateFieldDefinition)
                Dim xCommand As New SqlCommand()
                xCommand.CommandText = String.Format("UPDATE {0} SET {1} = @defaultValue;", xEntityTable, xNewField.DatabaseColumn)
                xCommand.Parameters.Add("@defaultValue", SqlDbType.DateTime2).Value = xNewDateField.DefaultValue
                xReturnList.Add(xCommand)
            ElseIf xFieldType = GetType(TimeFieldDefinition) Then
                Dim xNewTimeField = CType(xNewField, TimeFieldDefinition)
                Dim xCommand As New SqlCommand()
                xCommand.CommandText = String.Format("UPDATE {0} SET {1} = @defaultValue;", xEntityTable, xNewField.DatabaseColumn)
                ' The time default is converted with ToTimeSpan because the parameter is typed as
                ' a SQL time.
                xCommand.Parameters.Add("@defaultValue", SqlDbType.Time).Value = xNewTimeField.DefaultValue.ToTimeSpan()
                xReturnList.Add(xCommand)
            End If

        Next

        Return xReturnList
    End Function

    ''' <summary>
    ''' Runs over every field of the modified configuration, not only the changed ones, so existing
    ''' rows are pulled inside the current limits on every alter.
    ''' </summary>
    Private Function GetFieldConstraintQuery(modifiedManifest As IManifest) As IEnumerable(Of SqlCommand)
        Dim xReturnList As New List(Of SqlCommand)()

        Dim xEntityTable = Manifest.EntityDefinition.DatabaseTable

        For Each xField In modifiedManifest.EntityDefinition.Fields
            Dim xFieldType = xField.[GetType]()
            If xFieldType = GetType(StringFieldDefinition) Then
                Dim xStringField = CType(xField, StringFieldDefinition)
                Dim xCommand As New SqlCommand()
                ' LEN ignores trailing spaces, so a value of "abc  " counts as 3. With MaxLenght
                ' 10, a 14-character value keeps its first 10 characters.
                xCommand.CommandText = String.Format("UPDATE {0} SET {1} = SUBSTRING({1},1,@lenght) WHERE LEN({1}) > @lenght;", xEntityTable, xField.DatabaseColumn)
                xCommand.Parameters.Add("@lenght", SqlDbType.Int).Value = xStringField.MaxLenght
                xReturnList.Add(xCommand)
            ElseIf xFieldType = GetType(TextFieldDefinition) Then
                Dim xTextField = CType(xField, TextFieldDefinition)
                Dim xCommand As New SqlCommand()
                ' DATALENGTH counts bytes, including trailing spaces, instead of characters as LEN
                ' does, while SUBSTRING still cuts by characters.
                xCommand.CommandText = String.Format("UPDATE {0} SET {1} = SUBSTRING({1},1,@lenght) WHERE DATALENGTH({1}) > @lenght;", xEntityTable, xField.DatabaseColumn)
                xCommand.Parameters.Add("@lenght", SqlDbType.Int).Value = xTextField.MaxLenght
                xReturnList.Add(xCommand)
            ElseIf xFieldType = GetType(IntegerFieldDefinition) Then
                Dim xIntegerField = CType(xField, IntegerFieldDefinition)
                Dim xCommand1 As New SqlCommand()
                ' The minimum is applied before the maximum. With Min 0 and Max 100, -5 becomes 0
                ' and 150 becomes 100. If Min were greater than Max, every value below Min would
                ' end up at Max.
                xCommand1.CommandText = String.Format("UPDATE {0} SET {1} = @min WHERE {1} < @min;", xEntityTable, xField.DatabaseColumn)
                xCommand1.Parameters.Add("@min", SqlDbType.Int).Value = xIntegerField.Min
                xReturnList.Add(xCommand1)
                Dim xCommand As New SqlCommand()
                xCommand.CommandText = String.Format("UPDATE {0} SET {1} = @max WHERE {1} > @max;", xEntityTable, xField.DatabaseColumn)
                xCommand.Parameters.Add("@max", SqlDbType.Int).Value = xIntegerField.Max
                xReturnList.Add(xCommand)
            ElseIf xFieldType = GetType(DoubleFieldDefinition) Then
                Dim xDoubleField = CType(xField, DoubleFieldDefinition)
                Dim xCommand1 As New SqlCommand()
                xCommand1.CommandText = String.Format("UPDATE {0} SET {1} = @min WHERE {1} < @min;", xEntityTable, xField.DatabaseColumn)
                xCommand1.Parameters.Add("@min", SqlDbType.Float).Value = xDoubleField.Min
                xReturnList.Add(xCommand1)
                Dim xCommand As New SqlCommand()
                xCommand.CommandText = String.Format("UPDATE {0} SET {1} = @max WHERE {1} > @max;", xEntityTable, xField.DatabaseColumn)
                xCommand.Parameters.Add("@max", SqlDbType.Float).Value = xDoubleField.Max
                xReturnList.Add(xCommand)
            End If
        Next

        Return xReturnList
    End Function

#Region "TABLE"

    ''' <summary>
    ''' Columns of integer, double, boolean and enum fields carry a default constraint named
    ''' DF_&lt;table&gt;_&lt;column&gt;. SQL Server refuses to drop a column that still has a
    ''' default bound to it, so the constraint is dropped in the same statement.
    ''' </summary>
    Private Function GetEntityTableDropColumnQuery(tableName As String, fields As IEnumerable(Of IBaseFieldDefinition)) As IEnumerable(Of SqlCommand)
        Dim xReturnList As New List(Of SqlCommand)()
        For Each xField In fields
            Dim xCommand As New SqlCommand()

            ' TypeOf ... Is also matches subclasses, unlike the exact type comparisons used in the
            ' default and constraint helpers.
            If TypeOf xField Is IntegerFieldDefinition Or TypeOf xField Is DoubleFieldDefinition Or TypeOf xField Is BooleanFieldDefinition Or TypeOf xField Is EnumFieldDefinition Then
                Dim xDefaultConstraintName = String.Format("DF_{0}_{1}", Manifest.EntityDefinition.DatabaseTable, xField.DatabaseColumn)
                xCommand.CommandText = String.Format(String.Format("ALTER TABLE {0} DROP CONSTRAINT {2}, COLUMN {1};", tableName, xField.DatabaseColumn, xDefaultConstraintName))
            Else
                xCommand.CommandText = String.Format(String.Format("ALTER TABLE {0} DROP COLUMN {1};", tableName, xField.DatabaseColumn))
            End If
            xReturnList.Add(xCommand)
        Next
        Return xReturnList
    End Function

    Private Function GetEntityTableAlterLengthColumnQuery(tableName As String, fields As IEnumerable(Of IBaseFieldDefinition)) As IEnumerable(Of SqlCommand)
        Dim xReturnList As New List(Of SqlCommand)()
        For Each xField In fields
            If TypeOf xField Is StringFieldDefinition Then
                Dim xStringField As StringFieldDefinition = CType(xField, StringFieldDefinition)
                Dim xCommand As New SqlCommand()
                ' ANSI_WARNINGS is switched off around the change so that narrowing the column
                ' cuts longer values short instead of failing with a truncation error. The column
                ' is left nullable.
                xCommand.CommandText = String.Format(String.Format("SET ANSI_WARNINGS OFF;ALTER TABLE {0} ALTER COLUMN {1} nvarchar({2}) NULL;SET ANSI_WARNINGS ON;", tableName, xField.DatabaseColumn, xStringField.MaxLenght))
                xReturnList.Add(xCommand)
            End If
        Next
        Return xReturnList
    End Function

    ''' <summary>
    ''' The default constraint is replaced rather than altered, because SQL Server cannot change a
    ''' default constraint in place. It is dropped and re-added under the same
    ''' DF_&lt;table&gt;_&lt;column&gt; name with the new default key.
    ''' </summary>
    Private Function GetEntityTableAlterEnumDefaultColumnQuery(tableName As String, fields As IEnumerable(Of IBaseFieldDefinition)) As IEnumerable(Of SqlCommand)
        Dim xReturnList As New List(Of SqlCommand)()
        For Each xField In fields
            If TypeOf xField Is EnumFieldDefinition Then
                Dim xDefaultConstraintName = String.Format("DF_{0}_{1}", Manifest.EntityDefinition.DatabaseTable, xField.DatabaseColumn)
                Dim xEnumField = DirectCast(xField, EnumFieldDefinition)
                Dim xCommand As New SqlCommand()
                xCommand.CommandText = String.Format(String.Format("ALTER TABLE {0} DROP CONSTRAINT {1};", tableName, xDefaultConstraintName))
                xReturnList.Add(xCommand)
                Dim xCommand2 As New SqlCommand()
                ' The new default key is written into the statement as a literal.
                xCommand2.CommandText = String.Format(String.Format("ALTER TABLE {0} ADD CONSTRAINT {2} DEFAULT {3} FOR {1};", tableName, xField.DatabaseColumn, xDefaultConstraintName, xEnumField.DefaultValueKey))
                xReturnList.Add(xCommand2)
            End If
        Next
        Return xReturnList
    End Function


    Private Function GetEntityTableAddColumnQuery(tableName As String, fields As IEnumerable(Of IBaseFieldDefinition)) As IEnumerable(Of SqlCommand)
        Dim xReturnList As New List(Of SqlCommand)()
        For Each xField In fields
            ' The column type text comes from FieldTypeHelper, using the current Manifest, in the
            ' same form used when the table is created.
            Dim xColumnType As String = FieldTypeHelper.SwitchFieldDatatypeCreateTable(Manifest, xField.GetType, xField)

            Dim xCommand As New SqlCommand()
            xCommand.CommandText = String.Format(String.Format("ALTER TABLE {0} ADD {1} {2};", tableName, xField.DatabaseColumn, xColumnType))
            xReturnList.Add(xCommand)
        Next
        Return xReturnList
    End Function

#End Region

End Class
End Namespace
