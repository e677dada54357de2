Imports System.Data.SQLite
Imports System.Text
Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest


Namespace QueryBuilder

Public Class EntityTableAlterQueryBuilder : Inherits EntityBaseQueryBuilder

  ''' <summary>
  ''' The manifest given here describes the current database and becomes Manifest, the old side of
  ''' every comparison below.
  ''' </summary>
  Public Sub New(manifest As IManifest, entityType As Type)
    MyBase.New(manifest, entityType)
  End Sub

  Public Function GetAlterColumnQuery(modifiedManifest As IManifest) As AlterEntityTableSQLiteCommands
    Dim queryList As New List(Of SQLiteCommand)
    ' Foreign keys are switched off so the old table can be dropped and replaced while other rows
    ' still point at it.
    Dim disableForeignKeysQeury = New SQLiteCommand("PRAGMA foreign_keys = OFF;")

    ' Every lookup-list table of the old definition is dropped, not just the changed ones, and the
    ' next loop creates all the tables of the new definition.
    For Each enumList In Manifest.EnumLists
      Dim dropEnumTableQuery = New EnumTableDropQueryBuilder(Manifest, enumList)
      queryList.Add(dropEnumTableQuery.GetDropQuery())

    Next

    For Each enumList In modifiedManifest.EnumLists
      Dim cbuilder = New EnumTableCreateQueryBuilder(modifiedManifest, enumList)
      queryList.AddRange(cbuilder.GetCreateTableQuery)
    Next

    ' Only commands have been built so far, so throwing here leaves the database untouched.
    If Manifest.EntityDefinition.DatabaseTable <> modifiedManifest.EntityDefinition.DatabaseTable Then Throw New NotImplementedException("Entity table name change is not supported.")

    ' Two pairings are made. The first, without formula fields (which have no column), drives the
    ' data copy; the second, despite its name, includes formula fields, so settings rows of formula
    ' fields that still exist survive. Either call throws if the id or modified field has no partner.
    Dim portableDatabaseFields = GetPortableDatabaseFields(Manifest, modifiedManifest, False)
    Dim portableDatabaseFieldsWithoutFormulas = GetPortableDatabaseFields(Manifest, modifiedManifest, True)
    ' A new field is a non-formula field of the new definition with no old partner; it is given a
    ' default further down.
    Dim newDatabaseFields = GetNewDatabaseFields(Manifest, modifiedManifest, portableDatabaseFields)

    ' For example, the table "tbl_x" is rebuilt as "tbl_x_temp" and later renamed back.
    Dim renameTempTableName = Manifest.EntityDefinition.DatabaseTable & "_temp"

    Dim tempTablequeryBuilder = New EntityTableCreateQueryBuilder(modifiedManifest, modifiedManifest.EntityType)
    queryList.Add(tempTablequeryBuilder.GetCustomCreateTableQuery(renameTempTableName))

    ' The copy must run before the drop below. Columns with no partner are not copied and keep
    ' whatever the new table gives them.
    queryList.Add(GetTransferDataBetweenTablesQuery(Manifest.EntityDefinition.DatabaseTable, renameTempTableName, portableDatabaseFields))

    Dim dropTableQueryBuilder = New EntityTableDropQueryBuilder(Manifest, Manifest.EntityType)
    queryList.Add(dropTableQueryBuilder.GetDropTableQuery())
    queryList.Add(GetEntityTableRenameQuery(renameTempTableName, Manifest.EntityDefinition.DatabaseTable))
    ' This runs after the rename and after the lookup tables are recreated, so it checks the
    ' rebuilt table against the new lookup rows.
    queryList.AddRange(GetEntityTableFixOrphanedEnumRefsQuery(Manifest.EntityDefinition.DatabaseTable, modifiedManifest))

    queryList.AddRange(GetRemoveUnportableFieldsFromStaticTablesQuery(portableDatabaseFieldsWithoutFormulas))

    ' Defaults are written before the limits are applied, so a default outside a field's range is
    ' clamped too.
    queryList.AddRange(GetNewFieldDefaultQuery(modifiedManifest, newDatabaseFields))
    queryList.AddRange(GetFieldConstraintQuery(modifiedManifest))

    queryList.Add(GetUpdateManifestTextQuery(modifiedManifest))

    ' The check runs while foreign keys are still off, so any violation left by the rebuild can be
    ' found before the enable command.
    Dim checkForeignKeyViolationQeury = New SQLiteCommand("PRAGMA foreign_key_check;")
    Dim enabelForeignKeysQeury = New SQLiteCommand("PRAGMA foreign_keys = ON;")

    Return New AlterEntityTableSQLiteCommands(disableForeignKeysQeury, queryList, checkForeignKeyViolationQeury, enabelForeignKeysQeury)
  End Function

  ''' <summary>
  ''' A field is added when it is not a formula and is not, by reference, a key of portableFields.
  ''' The flag named isNewField is actually true when a partner was found.
  ''' </summary>
  Private Function GetNewDatabaseFields(databaseManifest As IManifest, modifiedManifest As IManifest, portableFields As Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition)) As IEnumerable(Of IBaseFieldDefinition)
    Dim newFields As New List(Of IBaseFieldDefinition)
    For Each modifiedField In modifiedManifest.EntityDefinition.Fields
      If modifiedField.IsFormula = True Then Continue For

      Dim isNewField As Boolean = False

      For Each kvPair In portableFields
        If kvPair.Key Is modifiedField Then
          isNewField = True
        End If
      Next

      If isNewField = False Then
        newFields.Add(modifiedField)
      End If

    Next

    Return newFields
  End Function

  ''' <summary>
  ''' Pairs each old field with the first new field that has the same Id, column name and runtime
  ''' type, and for lookup fields also the same list Id and list table. The result is keyed by the
  ''' new field. If two old fields match the same new field, Dictionary.Add throws.
  ''' </summary>
  Private Function GetPortableDatabaseFields(databaseManifest As IManifest, modifiedManifest As IManifest, includeFormulaFields As Boolean) As Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition)
    Dim hasIdField As Boolean
    Dim hasModofiedField As Boolean

    Dim portableFields As New Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition) 'key:modifiedManifest | value:oldManifest

    For Each olfField In databaseManifest.EntityDefinition.Fields
      For Each modifiedField In modifiedManifest.EntityDefinition.Fields
        Dim isPortable As Boolean = True

        ' With includeFormulaFields False, a pair is rejected when either side is a formula.
        If includeFormulaFields = False AndAlso (olfField.IsFormula = True Or modifiedField.IsFormula = True) Then
          isPortable = False
        End If

        If olfField.Id <> modifiedField.Id Then
          isPortable = False
        End If

        If olfField.DatabaseColumn <> modifiedField.DatabaseColumn Then
          isPortable = False
        End If

        If olfField.GetType() <> modifiedField.GetType Then
          isPortable = False
        End If

        ' This check runs only when both sides are lookup fields, because the type check above has
        ' already rejected mixed pairs.
        If TypeOf olfField Is IEnumFieldDefinition And TypeOf modifiedField Is IEnumFieldDefinition Then
          Dim oldEnumField = DirectCast(olfField, IEnumFieldDefinition)
          Dim newEnumField = DirectCast(modifiedField, IEnumFieldDefinition)

          If oldEnumField.EnumList.Id <> newEnumField.EnumList.Id Then
            isPortable = False
          End If

          If oldEnumField.EnumList.DatabaseTable <> newEnumField.EnumList.DatabaseTable Then
            isPortable = False
          End If
        End If

        If isPortable Then
          portableFields.Add(modifiedField, olfField)
          ' Exit For stops at the first match, so each old field ends up with at most one partner.
          Exit For
        End If
      Next
    Next

    'fails if portablefields list does not contain Id and modified fields
    For Each kvPair In portableFields
      If TypeOf kvPair.Key Is IIdFieldDefinition Then
        hasIdField = True
      End If

      If TypeOf kvPair.Key Is IModifiedFieldDefinition Then
        hasModofiedField = True
      End If
    Next
    ' Every rebuild therefore keeps the id and modified columns; without them the method refuses
    ' to produce a pairing.
    If hasIdField = False Then Throw New InvalidConstraintException("Portable fields list must contain an IIdFieldDefiniton field.")
    If hasModofiedField = False Then Throw New InvalidConstraintException("Portable fields list must contain an IModifiedFieldDefinition field.")
    Return portableFields
  End Function

  ''' <summary>
  ''' Produces "INSERT INTO dest (a,b) SELECT a,b FROM src;". New column names come from the keys
  ''' and old ones from the values, both read in the same dictionary order, so position n on each
  ''' side is the same pair.
  ''' </summary>
  Private Function GetTransferDataBetweenTablesQuery(tableNameSource As String, tableNameDestination As String, portableFields As Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition)) As SQLiteCommand
    Dim query = New SQLiteCommand
    Dim queryStringBuilder As New StringBuilder
    queryStringBuilder.Append("INSERT INTO ")
    queryStringBuilder.Append(tableNameDestination)
    queryStringBuilder.Append(" ( ")
    Dim isFirstEntry As Boolean = True
    For Each fieldPair In portableFields
      If isFirstEntry = False Then queryStringBuilder.Append(","c)
      queryStringBuilder.Append(fieldPair.Key.DatabaseColumn)
      isFirstEntry = False
    Next
    queryStringBuilder.Append(" ) ")

    queryStringBuilder.Append(" SELECT ")
    isFirstEntry = True
    For Each fieldPair In portableFields
      If isFirstEntry = False Then queryStringBuilder.Append(","c)
      queryStringBuilder.Append(fieldPair.Value.DatabaseColumn)
      isFirstEntry = False
    Next
    queryStringBuilder.Append(" FROM ")
    queryStringBuilder.Append(tableNameSource)
    queryStringBuilder.Append(";"c)
    query.CommandText = queryStringBuilder.ToString
    Return query
  End Function

  Private Function GetEntityTableRenameQuery(tableNameSource As String, tableNameDestination As String) As SQLiteCommand
    Dim query = New SQLiteCommand
    GetDynamicEntityTableName()
    query.CommandText = $"ALTER TABLE {tableNameSource} RENAME TO {tableNameDestination};"
    Return query
  End Function

  ''' <summary>
  ''' For each lookup field of the new definition, a stored key that is missing from its list table
  ''' is replaced by the field's DefaultValueKey, which is written straight into the SQL text. NULL
  ''' values are left alone, because NULL NOT IN (...) is not true.
  ''' </summary>
  Private Function GetEntityTableFixOrphanedEnumRefsQuery(tableName As String, modifiedManifest As IManifest) As IEnumerable(Of SQLiteCommand)
    Dim queryList As New List(Of SQLiteCommand)
    For Each field In modifiedManifest.EntityDefinition.Fields
      If TypeOf field Is IEnumFieldDefinition Then
        Dim enumField = DirectCast(field, EnumFieldDefinition)
        Dim orphanedEnumRefsQuery = New SQLiteCommand()
        orphanedEnumRefsQuery.CommandText = $"UPDATE {tableName} SET {enumField.DatabaseColumn}={enumField.DefaultValueKey} WHERE {enumField.DatabaseColumn} NOT IN (SELECT id FROM {enumField.EnumList.DatabaseTable});"
        queryList.Add(orphanedEnumRefsQuery)
      End If
    Next
    Return queryList
  End Function

  ''' <summary>
  ''' Deletes settings rows whose field id is not a kept id, using a comma list of the new-side Ids,
  ''' e.g. "1,2,5". Rows with negative ids are never touched by the filtered deletes.
  ''' </summary>
  Private Function GetRemoveUnportableFieldsFromStaticTablesQuery(portableFields As Dictionary(Of IBaseFieldDefinition, IBaseFieldDefinition)) As IEnumerable(Of SQLiteCommand)
    Dim queryList As New List(Of SQLiteCommand)

    Dim whereExpression As New StringBuilder
    Dim wholeQueryWhereExpression As String
    If portableFields.Any() Then
      Dim isFirst As Boolean = True

      For Each entry In portableFields
        If isFirst = False Then whereExpression.Append(","c)
        whereExpression.Append(entry.Key.Id)
        isFirst = False
      Next
      wholeQueryWhereExpression = whereExpression.ToString


      ' Values are deleted before their conditions, because the subquery finds them through the
      ' condition rows that the next command removes.
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_conditions_values WHERE Condition_id IN (SELECT Id FROM tbl_conditions WHERE Entity_field_id >= 0 AND  Entity_field_id NOT IN ({wholeQueryWhereExpression}));"))


      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_conditions WHERE Entity_field_id >= 0 AND Entity_field_id NOT IN ({wholeQueryWhereExpression});"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_filters_view WHERE Field_id >= 0 AND Field_id NOT IN ({wholeQueryWhereExpression});"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_print_entity_report_columns WHERE FieldId >= 0 AND FieldId NOT IN ({wholeQueryWhereExpression});"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_print_entity_summary_rows WHERE FieldId >= 0 AND FieldId NOT IN ({wholeQueryWhereExpression});"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_export_excel_entity_table_columns WHERE FieldId >= 0 AND FieldId NOT IN ({wholeQueryWhereExpression});"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_export_csv_entity_table_columns WHERE FieldId >= 0 AND FieldId NOT IN ({wholeQueryWhereExpression});"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_export_email_app WHERE FieldId >= 0 AND FieldId NOT IN ({wholeQueryWhereExpression});"))
      ' The SMTP table is filtered on two columns, so a row is removed if either the display-name
      ' field or the address field is gone.
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_export_email_smtp WHERE ToDisplayNameFieldId >= 0 AND ToDisplayNameFieldId NOT IN ({wholeQueryWhereExpression});"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_export_email_smtp WHERE ToEmailAddressFieldId >= 0 AND ToEmailAddressFieldId NOT IN ({wholeQueryWhereExpression});"))

    Else
      ' With no kept fields there is no list to filter on, so each table is emptied completely.
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_conditions_values;"))

      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_conditions;"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_filters_view;"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_print_entity_report_columns;"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_print_entity_summary_rows;"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_export_excel_entity_table_columns;"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_export_csv_entity_table_columns;"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_export_email_app;"))
      queryList.Add(New SQLiteCommand($"DELETE FROM tbl_export_email_smtp;"))

    End If

    Return queryList
  End Function

  ''' <summary>
  ''' System.Data.SQLite runs both statements of this command text in order. The table ends up
  ''' holding a single row, with Id 1, the raw definition text and its checksum.
  ''' </summary>
  Private Function GetUpdateManifestTextQuery(modifiedManifest As IManifest) As SQLiteCommand
    Dim stmt = New SQLiteCommand() With {
    .CommandText = $"DELETE FROM tbl_manifest; INSERT INTO tbl_manifest (Id,Manifest,Checksum) VALUES (@id,@manifestText,@checksum);"}
    stmt.Parameters.Add("@id", DbType.Int32).Value = 1
    stmt.Parameters.Add("@manifestText", DbType.String).Value = modifiedManifest.ManifestRawContents
    stmt.Parameters.Add("@checksum", DbType.String).Value = ChecksumHelper.GetHash(modifiedManifest.ManifestRawContents)

    Return stmt
  End Function

  ''' <summary>
  ''' Fills every row of each new column with the field's default, one UPDATE per field. The type
  ''' must match exactly, so subclasses and types not listed here, lookup fields among them, get no
  ''' command.
  ''' </summary>
  Private Function GetNewFieldDefaultQuery(modifiedManifest As IManifest, newFields As IEnumerable(Of IBaseFieldDefinition)) As IEnumerable(Of SQLiteCommand)
    Dim queryList As New List(Of SQLiteCommand)
    Dim tableName = Manifest.EntityDefinition.DatabaseTable

    For Each newField In newFields
      Dim fieldType = newField.GetType()

      If fieldType = GetType(StringFieldDefinition) Then
        Dim field = DirectCast(newField, StringFieldDefinition)
        Dim query = New SQLiteCommand
        query.CommandText = $"UPDATE {tableName} SET {newField.DatabaseColumn} = @defaultValue;"
        query.Parameters.Add("@defaultValue", DbType.String).Value = field.DefaultText
        queryList.Add(query)

      ElseIf fieldType = GetType(TextFieldDefinition) Then
        Dim field = DirectCast(newField, TextFieldDefinition)
        Dim query = New SQLiteCommand
        query.CommandText = $"UPDATE {tableName} SET {newField.DatabaseColumn} = @defaultValue;"
        query.Parameters.Add("@defaultValue", DbType.String).Value = field.DefaultText
        queryList.Add(query)

      ElseIf fieldType = GetType(IntegerFieldDefinition) Then
        Dim field = DirectCast(newField, IntegerFieldDefinition)
        Dim query = New SQLiteCommand
        query.CommandText = $"UPDATE {tableName} SET {newField.DatabaseColumn} = @defaultValue;"
        query.Parameters.Add("@defaultValue", DbType.Int32).Value = field.DefaultValue
        queryList.Add(query)

      ElseIf fieldType = GetType(ColorFieldDefinition) Then
        Dim field = DirectCast(newField, ColorFieldDefinition)
        Dim query = New SQLiteCommand
        query.CommandText = $"UPDATE {tableName} SET {newField.DatabaseColumn} = @defaultValue;"
        ' A colour is stored as its signed ARGB integer; opaque red, for example, becomes -65536.
        query.Parameters.Add("@defaultValue", DbType.Int32).Value = field.DefaultValue.ToArgb
        queryList.Add(query)

      ElseIf fieldType = GetType(BooleanFieldDefinition) Then
        Dim field = DirectCast(newField, BooleanFieldDefinition)
        Dim query = New SQLiteCommand
        query.CommandText = $"UPDATE {tableName} SET {newField.DatabaseColumn} = @defaultValue;"
        query.Parameters.Add("@defaultValue", DbType.Boolean).Value = field.DefaultValue
        queryList.Add(query)

      ElseIf fieldType = GetType(DoubleFieldDefinition) Then
        Dim field = DirectCast(newField, DoubleFieldDefinition)
        Dim query = New SQLiteCommand
        query.CommandText = $"UPDATE {tableName} SET {newField.DatabaseColumn} = @defaultValue;"
        query.Parameters.Add("@defaultValue", DbType.Double).Value = field.DefaultValue
        queryList.Add(query)

      ElseIf fieldType = GetType(DateFieldDefinition) Then
        Dim field = DirectCast(newField, DateFieldDefinition)
        Dim query = New SQLiteCommand
        query.CommandText = $"UPDATE {tableName} SET {newField.DatabaseColumn} = @defaultValue;"
        query.Parameters.Add("@defaultValue", DbType.Date).Value = field.DefaultValue
        queryList.Add(query)

      ElseIf fieldType = GetType(TimeFieldDefinition) Then
        Dim field = DirectCast(newField, TimeFieldDefinition)
        Dim query = New SQLiteCommand
        query.CommandText = $"UPDATE {tableName} SET {newField.DatabaseColumn} = @defaultValue;"
        ' A time is stored as 24-hour text, e.g. 2:05:09 PM becomes "14:05:09".
        query.Parameters.Add("@defaultValue", DbType.String).Value = field.DefaultValue.ToString("HH:mm:ss")
        queryList.Add(query)
      End If
    Next

    Return queryList
  End Function

  ''' <summary>
  ''' Applies the limits of every field in the new definition, kept ones as well as new ones. NULL
  ''' values are never changed, because comparisons with NULL are not true.
  ''' </summary>
  Private Function GetFieldConstraintQuery(modifiedManifest As IManifest) As IEnumerable(Of SQLiteCommand)
    Dim queryList As New List(Of SQLiteCommand)
    Dim tableName = Manifest.EntityDefinition.DatabaseTable

    For Each field In modifiedManifest.EntityDefinition.Fields
      Dim fieldType = field.GetType()

      If fieldType = GetType(StringFieldDefinition) Then
        Dim stringField = DirectCast(field, StringFieldDefinition)
        Dim query = New SQLiteCommand
        ' Text longer than the limit is cut to its first characters, e.g. with a limit of 5,
        ' "abcdefg" becomes "abcde".
        query.CommandText = $"UPDATE {tableName} SET {field.DatabaseColumn} = substr({field.DatabaseColumn},1,@lenght) WHERE LENGTH({field.DatabaseColumn}) > @lenght;"
        query.Parameters.Add("@lenght", DbType.Int32).Value = stringField.MaxLenght
        queryList.Add(query)

      ElseIf fieldType = GetType(TextFieldDefinition) Then
        Dim textField = DirectCast(field, TextFieldDefinition)
        Dim query = New SQLiteCommand
        query.CommandText = $"UPDATE {tableName} SET {field.DatabaseColumn} = substr({field.DatabaseColumn},1,@lenght) WHERE LENGTH({field.DatabaseColumn}) > @lenght;"
        query.Parameters.Add("@lenght", DbType.Int32).Value = textField.MaxLenght
        queryList.Add(query)

      ElseIf fieldType = GetType(IntegerFieldDefinition) Then
        Dim intField = DirectCast(field, IntegerFieldDefinition)
        Dim queryMin = New SQLiteCommand
        ' Values are clamped into range; with Min 0 and Max 100, a value of -3 becomes 0 and 150
        ' becomes 100.
        queryMin.CommandText = $"UPDATE {tableName} SET {field.DatabaseColumn} = @min WHERE {field.DatabaseColumn} < @min;"
        queryMin.Parameters.Add("@min", DbType.Int32).Value = intField.Min
        queryList.Add(queryMin)
        Dim queryMax = New SQLiteCommand
        queryMax.CommandText = $"UPDATE {tableName} SET {field.DatabaseColumn} = @max WHERE {field.DatabaseColumn} > @max;"
        queryMax.Parameters.Add("@max", DbType.Int32).Value = intField.Max
        queryList.Add(queryMax)

      ElseIf fieldType = GetType(DoubleFieldDefinition) Then
        Dim dblField = DirectCast(field, DoubleFieldDefinition)
        Dim queryMin = New SQLiteCommand
        queryMin.CommandText = $"UPDATE {tableName} SET {field.DatabaseColumn} = @min WHERE {field.DatabaseColumn} < @min;"
        queryMin.Parameters.Add("@min", DbType.Double).Value = dblField.Min
        queryList.Add(queryMin)
        Dim queryMax = New SQLiteCommand
        queryMax.CommandText = $"UPDATE {tableName} SET {field.DatabaseColumn} = @max WHERE {field.DatabaseColumn} > @max;"
        queryMax.Parameters.Add("@max", DbType.Double).Value = dblField.Max
        queryList.Add(queryMax)
      End If

    Next
    Return queryList
  End Function
End Class
End Namespace
