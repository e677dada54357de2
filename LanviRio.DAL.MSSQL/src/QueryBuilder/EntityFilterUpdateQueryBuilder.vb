Imports System.Text
Imports Microsoft.Data
Imports LanviRio.Common
Imports LanviRio.DAL.MSSQL.Conditions
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Operators
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder

    ''' <summary>
    ''' Builds the writes that save a filter. The main update rewrites the filter row, deletes its
    ''' condition containers and returns the new Modified time, and its sub-commands replace the
    ''' view columns. Containers are then inserted one at a time, each returning its new Id through
    ''' SCOPE_IDENTITY. Child container inserts and condition inserts read that Id from the objects
    ''' when they are built, so a container's Id must be stored before its children and conditions
    ''' are built. The value commands for each condition wait until the condition's own new Id is
    ''' known.
    ''' </summary>
    Public Class EntityFilterUpdateQueryBuilder
        Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Key under which the manifest's object cache holds the shared BaseOperatorToDb instance.
        ''' </summary>
        Public Const CACHE_MSSQL_OPERATOR_TO_DB = "MSSQL_OperatorToDbClass"

        ''' <summary>
        ''' Targets one view row by its own Id, not by filter id, and changes only the width.
        ''' </summary>
        Public Function GetEntityFilterUpdateColumnWidthQuery(cln As EntityListColumnInfo) As SqlClient.SqlCommand
            Dim cmd As New SqlClient.SqlCommand
            cmd.CommandText = "UPDATE tbl_filters_view SET width=@width,Modified=GETDATE() WHERE Id=@id;"
            cmd.Parameters.Add("@id", SqlDbType.Int).Value = cln.Id
            cmd.Parameters.Add("@width", SqlDbType.Int).Value = cln.Width
            Return cmd
        End Function

        Public Function GetEntityFilterUpdateQuery(ent As EntityFilter) As MultipleSQLCommand
            Dim msc As New MultipleSQLCommand

            Dim cmd = New SqlClient.SqlCommand
            ' Because the containers are deleted here, any container not re-inserted afterwards is
            ' lost. The final SELECT returns Id and Modified to the caller.
            cmd.CommandText = "UPDATE tbl_filters SET name=@name,description=@description,sortOrder=@SortOrder,rowheight=@rowheight,Modified=GETDATE() WHERE Id=@id;" &
                "DELETE FROM tbl_conditions_containers WHERE filter_id=@id;" &
                "SELECT Id,Modified FROM tbl_filters WHERE Id=@id;"
            cmd.Parameters.Add("@id", SqlDbType.Int).Value = ent.Id
            cmd.Parameters.Add("@name", SqlDbType.NVarChar).Value = ent.Name.Limit(259)
            cmd.Parameters.Add("@description", SqlDbType.NVarChar).Value = ent.Description.GetValueOrDbNull(3000)
            cmd.Parameters.Add("@SortOrder", SqlDbType.Int).Value = CInt(ent.Columns.SortOrder)
            cmd.Parameters.Add("@rowheight", SqlDbType.Int).Value = ent.Columns.RowHeight

            msc.MainCommand = cmd
            msc.SubCommands = GetViewUpdateQueries(ent.Columns, ent.Id)

            Return msc
        End Function

        Public Function GetConditionContainerUpdateQuery(ent As EntityFilter, cc As ConditionContainer, parentCc As ConditionContainer) As MultipleSQLCommand
            Dim msc As New MultipleSQLCommand

            Dim cmd = New SqlClient.SqlCommand
            ' The second statement reads the row just inserted through SCOPE_IDENTITY, which gives
            ' the caller its new Id and Modified.
            cmd.CommandText = "INSERT INTO tbl_conditions_containers (filter_id,parent_id,conditionsoperator,modified) VALUES (@filter_id,@parent_id,@conditionsoperator,GETDATE());" &
                    "SELECT Id,Modified FROM tbl_conditions_containers WHERE Id=SCOPE_IDENTITY();"
            cmd.Parameters.Add("@filter_id", SqlDbType.Int).Value = ent.GetId
            cmd.Parameters.Add("@conditionsoperator", SqlDbType.Int).Value = cc.ConditionsOperator
            ' Root containers store NULL as parent_id. A child uses parentCc.Id, which must
            ' already hold the parent's database Id.
            If parentCc Is Nothing Then
                cmd.Parameters.Add("@parent_id", SqlDbType.Int).Value = DBNull.Value
            Else
                cmd.Parameters.Add("@parent_id", SqlDbType.Int).Value = parentCc.Id
            End If

            msc.MainCommand = cmd

            Return msc
        End Function

        Public Function GetConditionsUpdateQueries(cc As ConditionContainer) As List(Of MultipleSQLCommand)
            Dim cmds = New List(Of MultipleSQLCommand)

            ' Conditions without an entity property or an operator are skipped and get no command.
            ' idx counts only the kept conditions, so @p_fieldId_2 names the third kept condition.
            Dim validConditions = cc.Conditions.Where(Function(x) x.EntityProperty IsNot Nothing AndAlso x.EntityProperty.Operator IsNot Nothing)
            Dim opToId As Dictionary(Of Type, Integer) = OperatorDatabaseId.GetOperatorTypeToIdDict

            Dim idx = 0
            For Each cond In validConditions
                Dim msc As New MultipleSQLCommand
                Dim cmd = New SqlClient.SqlCommand

                Dim p_fieldId = String.Format("@p_fieldId_{0}", idx)
                Dim p_operatorType = String.Format("@p_operatorType_{0}", idx)

                cmd.CommandText = String.Format("INSERT INTO tbl_conditions (Container_id,modified,entity_field_id,operator_type) VALUES (@id,GETDATE(),{0},{1});" &
           "SELECT Id,Modified FROM tbl_conditions WHERE Id=SCOPE_IDENTITY();", p_fieldId, p_operatorType)
                cmd.Parameters.Add("@id", SqlDbType.Int).Value = cc.Id
                cmd.Parameters.Add(p_fieldId, SqlDbType.Int).Value = cond.EntityProperty.EntityFieldId
                ' The operator's runtime type must be in the dictionary, otherwise the lookup
                ' throws KeyNotFoundException.
                cmd.Parameters.Add(p_operatorType, SqlDbType.Int).Value = opToId(cond.EntityProperty.Operator.GetType)
                msc.MainCommand = cmd

                ' The values need the condition's new Id, so this callback is stored and receives
                ' that Id once the main command has run.
                msc.SubCommandsRequiresId.Add(Function(newId) GetConditionValuesUpdateQueries(cond, newId))

                idx += 1
                cmds.Add(msc)
            Next

            Return cmds


        End Function

        Public Function GetConditionValuesUpdateQueries(cond As Condition, conditionId As Integer) As IEnumerable(Of SqlClient.SqlCommand)
            Dim valQuery As New StringBuilder

            Dim opClass As BaseOperatorToDb
            Dim opClassCacheKey = String.Format(CACHE_MSSQL_OPERATOR_TO_DB)
            ' The operator-to-database object is created once per manifest cache, through the
            ' loaded type's parameterless constructor, and later calls reuse it.
            If Manifest.DynamicObjectCache.ContainsKey(opClassCacheKey) Then
                opClass = Manifest.DynamicObjectCache.Item(opClassCacheKey)
            Else
                Dim opLoader As New OperatorToDbLoader(Manifest)
                opClass = Activator.CreateInstance(opLoader.GetOperatorToDbType)
                Manifest.DynamicObjectCache.Add(opClassCacheKey, opClass)
            End If
            ' Only the condition's operator and the new condition Id drive the value command, and
            ' the result is a single-command list.
            Dim cmd = opClass.GetOperatorSqlCommand(cond.EntityProperty.Operator, conditionId)

            Return New List(Of SqlClient.SqlCommand) From {cmd}
        End Function

        Public Function GetViewUpdateQueries(columns As EntityListColumnCollectionDynamic, filterId As Integer) As List(Of SqlClient.SqlCommand)
            ' cmds contains one command to clear the table filters_view and then one command for each column
            Dim cmds = New List(Of SqlClient.SqlCommand)

            Dim cmdClear As New SqlClient.SqlCommand
            cmdClear.CommandText = "DELETE FROM tbl_filters_view WHERE filter_id=@id;"
            cmdClear.Parameters.Add("@id", SqlDbType.Int).Value = filterId
            cmds.Add(cmdClear)

            Dim order = 0
            ' A column's position in ColumnsList becomes its displayOrder, and the single
            ' SortColumn reference sets isSortColumn. With three columns where the second is the
            ' sort column, the rows get orders 0, 1, 2 and flags False, True, False.
            For Each cln In columns.ColumnsList
                Dim cmd As New SqlClient.SqlCommand
                Dim sortCol = columns.SortColumn Is cln

                cmd.CommandText = "INSERT INTO tbl_filters_view (filter_id,field_id,width,displayOrder,isSortColumn,modified) VALUES (@filter_id,@field_id,@width,@displayOrder,@isSortColumn,GETDATE());"
                cmd.Parameters.Add("@filter_id", SqlDbType.Int).Value = filterId
                cmd.Parameters.Add("@field_id", SqlDbType.Int).Value = cln.Field.Id
                cmd.Parameters.Add("@width", SqlDbType.Int).Value = cln.Width
                cmd.Parameters.Add("@displayOrder", SqlDbType.Int).Value = order
                cmd.Parameters.Add("@isSortColumn", SqlDbType.Bit).Value = sortCol
                cmds.Add(cmd)

                order += 1
            Next

            Return cmds
        End Function

    End Class
End Namespace
