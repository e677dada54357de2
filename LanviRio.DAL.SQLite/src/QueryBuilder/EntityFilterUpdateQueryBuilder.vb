Imports System.Data.SQLite
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain
Imports LanviRio.Common
Imports LanviRio.DAL.SQLite.Conditions

Namespace QueryBuilder
    ''' <summary>
    ''' Turns a saved filter and its nested condition containers into SQLiteCommand objects without
    ''' running any of them. Where later commands need the main command's result, they are wrapped
    ''' in a MultipleSQLiteCommand.
    ''' </summary>
    Public Class EntityFilterUpdateQueryBuilder
        Inherits BaseQueryBuilder
        Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub
        ''' <summary>
        ''' This is the key under which the BaseOperatorToDb instance is cached in
        ''' Manifest.DynamicObjectCache, so the loader and Activator run only on a cache miss.
        ''' </summary>
        Public Const CACHE_SQLITE_OPERATOR_TO_DB As String = "SQLITE_OperatorToDbClass"

        ''' <summary>
        ''' Changes only one view row's width. The row is matched by the column's own Id, not by the
        ''' filter id. Modified is set to SQLite's current UTC time with milliseconds.
        ''' </summary>
        Public Function GetEntityFilterUpdateColumnWidthQuery(cln As EntityListColumnInfo) As SQLiteCommand
            Dim c As New SQLiteCommand With {
               .CommandText = "UPDATE tbl_filters_view SET width=@width,Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') WHERE Id=@id;"}
            c.Parameters.Add("@id", DbType.Int32).Value = cln.Id
            c.Parameters.Add("@width", DbType.Int32).Value = cln.Width
            Return c
        End Function
        Public Function GetEntityFilterUpdateQuery(ent As EntityFilter) As MultipleSQLiteCommand

            Dim mc As New MultipleSQLiteCommand
            Dim c As New SQLiteCommand
            ' A single batch updates the filter row, deletes all of its condition containers so
            ' they can be inserted again, and selects Id and Modified back for the caller. If no
            ' row has this Id, the update and delete change nothing and the select returns no
            ' rows.
            c.CommandText = "UPDATE tbl_filters SET name=@name,description=@description,sortOrder=@SortOrder,rowheight=@rowheight,Modified=STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW') WHERE Id=@id;" &
                "DELETE FROM tbl_conditions_containers WHERE filter_id=@id;" &
                "SELECT Id,Modified FROM tbl_filters WHERE Id=@id;"

            c.Parameters.Add("@id", DbType.Int32).Value = ent.Id
            c.Parameters.Add("@name", DbType.String).Value = ent.Name.Limit(259)
            c.Parameters.Add("@description", DbType.String).Value = ent.Description.Limit(3000)
            ' The SortOrder value is stored as its integer value.
            c.Parameters.Add("@SortOrder", DbType.Int32).Value = CInt(ent.Columns.SortOrder)
            c.Parameters.Add("@rowheight", DbType.Int32).Value = ent.Columns.RowHeight
            mc.MainCommand = c
            ' The column layout is rewritten completely by these subcommands: first a delete of
            ' every view row for the filter, then one insert per column.
            mc.SubCommands = GetViewUpdateQueries(ent.Columns, ent.Id)
            Return mc
        End Function
        ''' <summary>
        ''' Inserts one container row and selects its new Id through last_insert_rowid().
        ''' parentCc.Id must already hold a database id, so a parent container has to be inserted
        ''' before its children are built. cc itself is not updated here.
        ''' </summary>
        Public Function GetConditionContainerUpdateQuery(ent As EntityFilter, cc As ConditionContainer, parentCc As ConditionContainer) As MultipleSQLiteCommand

            Dim mc As New MultipleSQLiteCommand
            Dim c As New SQLiteCommand


            c.CommandText = "INSERT INTO tbl_conditions_containers (filter_id,parent_id,conditionsoperator,modified) VALUES (@filter_id,@parent_id,@conditionsoperator,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));" &
                    "SELECT Id,Modified FROM tbl_conditions_containers WHERE Id=last_insert_rowid();"
            c.Parameters.Add("@filter_id", DbType.Int32).Value = ent.GetId()
            c.Parameters.Add("@conditionsoperator", DbType.Int32).Value = cc.ConditionsOperator

            ' Top-level containers are given no parent id; nested ones point at their parent's Id.
            If parentCc Is Nothing Then
                c.Parameters.Add("@parent_id", DbType.Int32).Value = Nothing
            Else
                c.Parameters.Add("@parent_id", DbType.Int32).Value = parentCc.Id
            End If

            mc.MainCommand = c

            Return mc

        End Function
        ''' <summary>
        ''' Builds one insert per condition that has both an EntityProperty and an Operator; any
        ''' other condition is skipped without notice. Inserts for a condition's values are deferred
        ''' through SubCommandsRequiresId because they need the new condition row's Id.
        ''' </summary>
        Public Function GetConditionsUpdateQueries(cc As ConditionContainer) As List(Of MultipleSQLiteCommand)
            Dim returnList As New List(Of MultipleSQLiteCommand)
            Dim results As IEnumerable(Of Condition) = (From x In cc.Conditions Where x.EntityProperty IsNot Nothing AndAlso x.EntityProperty.Operator IsNot Nothing)
            ' An operator whose runtime type is missing from this map makes the lookup below throw
            ' KeyNotFoundException.
            Dim operatorDatabaseIdDict As Dictionary(Of Type, Integer) = OperatorDatabaseId.GetOperatorTypeToIdDict()
            Dim count As Integer = 0
            For Each condition As Condition In results
                Dim mc As New MultipleSQLiteCommand
                Dim c As New SQLiteCommand()

                ' The parameter names carry a running index, so the third kept condition uses
                ' @p_fieldId_2 and @p_operatorType_2.
                Dim p_fieldId As String = String.Format("@p_fieldId_{0}", count)
                Dim p_operatorType As String = String.Format("@p_operatorType_{0}", count)

                c.CommandText = String.Format("INSERT INTO tbl_conditions (Container_id,modified,entity_field_id,operator_type) " &
                           "VALUES (@id,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'),{0},{1});" &
                           "SELECT Id,Modified FROM tbl_conditions WHERE Id=last_insert_rowid();", p_fieldId, p_operatorType)

                ' cc.Id must already be the saved container's id, so the container is inserted
                ' before its conditions.
                c.Parameters.Add("@id", DbType.Int32).Value = cc.Id
                c.Parameters.Add(p_fieldId, DbType.Int32).Value = condition.EntityProperty.EntityFieldId
                c.Parameters.Add(p_operatorType, DbType.Int32).Value = operatorDatabaseIdDict(condition.EntityProperty.Operator.GetType())
                mc.MainCommand = c
                ' VB gives each For Each iteration its own variable, so each lambda keeps the
                ' condition from its own iteration.
                mc.SubCommandsRequiresId.Add(Function(newId As Integer) GetConditionValuesUpdateQueries(condition, newId))
                count += 1
                returnList.Add(mc)
            Next
            Return returnList
        End Function

        Public Function GetConditionValuesUpdateQueries(cond As Condition, conditionId As Integer) As IEnumerable(Of SQLiteCommand)
            Dim key As String = $"{CACHE_SQLITE_OPERATOR_TO_DB}"
            Dim operatorToDbObject As BaseOperatorToDb
            ' The first call creates the converter from the type OperatorToDbLoader reports and
            ' caches it. Later calls reuse that same instance.
            If Manifest.DynamicObjectCache.ContainsKey(key) Then
                operatorToDbObject = CType(Manifest.DynamicObjectCache(key), BaseOperatorToDb)
            Else
                Dim operatorToDbLoader = New OperatorToDbLoader(Manifest)
                ' The type must have a public parameterless constructor and derive from
                ' BaseOperatorToDb, otherwise CreateInstance or CType throws.
                operatorToDbObject = CType(Activator.CreateInstance(operatorToDbLoader.GetOperatorToDbType()), BaseOperatorToDb)
                Manifest.DynamicObjectCache.Add(key, operatorToDbObject)
            End If
            ' Exactly one command is built for the condition's operator, tied to the new
            ' conditionId.
            Dim c As SQLiteCommand = operatorToDbObject.GetOperatorSqlCommand(cond.EntityProperty.Operator, conditionId)
            Return New List(Of SQLiteCommand) From {c}


        End Function
        ''' <summary>
        ''' The delete comes first and the inserts follow in column order, so running the list in
        ''' order replaces the whole layout. displayOrder is the zero-based position: three columns
        ''' get 0, 1 and 2.
        ''' </summary>
        Public Function GetViewUpdateQueries(columns As EntityListColumnCollectionDynamic, filterId As Integer) As List(Of SQLiteCommand)
            Dim returnList As New List(Of SQLiteCommand)
            Dim c As New SQLiteCommand
            c.CommandText = "DELETE FROM tbl_filters_view WHERE filter_id=@id;"
            c.Parameters.Add("@id", DbType.Int32).Value = filterId
            returnList.Add(c)

            Dim count As Integer = 0
            For Each col As EntityListColumnInfo In columns.ColumnsList
                Dim c1 = New SQLiteCommand()
                ' This is a reference comparison, so only the object that is SortColumn is
                ' flagged. If SortColumn is Nothing or is not in ColumnsList, no column is
                ' flagged.
                Dim isSortField = columns.SortColumn Is col

                c1.CommandText = "INSERT INTO tbl_filters_view (filter_id,field_id,width,displayOrder,isSortColumn,modified) " &
                                 "VALUES (@filter_id,@field_id,@width,@displayOrder,@isSortColumn,STRFTIME('%Y-%m-%d %H:%M:%f', 'NOW'));"

                c1.Parameters.Add("@filter_id", DbType.Int32).Value = filterId
                c1.Parameters.Add("@field_id", DbType.Int32).Value = col.Field.Id
                c1.Parameters.Add("@width", DbType.Int32).Value = col.Width
                c1.Parameters.Add("@displayOrder", DbType.Int32).Value = count
                c1.Parameters.Add("@isSortColumn", DbType.Boolean).Value = isSortField

                returnList.Add(c1)

                count += 1
            Next
            Return returnList
        End Function
    End Class
End Namespace
