Imports Microsoft.Data.SqlClient
Imports LanviRio.DAL.MSSQL.Conditions
Imports LanviRio.DAL.MSSQL.QueryBuilder
Imports LanviRio.Domain
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest

Namespace ResultToEntityConverter
''' <summary>
''' Builds one EntityFilter from two result sets. The first holds the filter fields plus the
''' condition containers and their conditions, and the second holds the saved view columns.
''' </summary>
Public Class EntityFilterResultToEntityConverter
    Inherits BaseResultToEntityConverter(Of EntityFilter)

    Private _Manifest As IManifest

    Sub New(manifest As IManifest)
        MyBase.New()
        _Manifest = manifest
    End Sub


    ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property


    ''' <summary>
    ''' FillFilter must run first because FillViewColumns moves the reader to the next result set.
    ''' </summary>
    Public Overrides Function ConvertToEntityBase(dr As SqlDataReader) As EntityFilter
        Dim row As EntityFilter = New EntityFilter

        FillFilter(dr, row)
        FillViewColumns(dr, row)

        row.MarkClean()

        Return row
    End Function

    Public Overrides Function ConvertToEntityBase(dr As SqlDataReader, ent As EntityFilter) As EntityFilter
        Throw New NotImplementedException()
    End Function

    Private Sub FillFilter(dr As SqlDataReader, row As EntityFilter)
        ' Rejects the row before anything is read if column 3 is not 2000.
        If GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_TYPE) <> Domain.Filter.Filter.FilterType.Filter Then
            Throw New ArgumentOutOfRangeException("Database did not return correct type")
        End If
        row.Id = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_ID)
        row.Name = GetString(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_NAME)
        row.Description = GetString(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_DESCRIPTION)
        row.Modified = GetDate(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_MODIFIED)

        FillConditionContainer(dr, row)
    End Sub

    Private Sub FillConditionContainer(dr As SqlDataReader, row As EntityFilter)
        ' Column 7 is the number of containers, and each container takes at least its own row; a
        ' count of 0 leaves ConditionRoot unset.
        Dim totalRows = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_CONTAINER_COUNT)

        If totalRows = 0 Then Return
        ' Maps container ids to their objects so later rows can attach to a parent; a parent must
        ' come before its children, or the child is linked nowhere.
        Dim containerDictionary As Dictionary(Of Integer, ConditionContainer) = New Dictionary(Of Integer, ConditionContainer)

        While totalRows > 0

            Dim rowItem As ConditionContainer = New ConditionContainer

            Dim containerId = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_CONTAINER_ID)

            Dim condOp = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_CONTAINER_CONDITIONOPERATOR)

            ' Operator values other than And or Or leave the container's default operator.
            If condOp = ConditionContainer.ConditionsOperatorEnum.And Then
                rowItem.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.And
            ElseIf condOp = ConditionContainer.ConditionsOperatorEnum.Or Then
                rowItem.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.Or
            End If

            ' A NULL parent column marks the root; if several rows have no parent, the last one
            ' becomes ConditionRoot.
            If dr.IsDBNull(EntityFilterSelectQueryBuilder.R1_IDX_CONTAINER_PARENT_ID) Then
                row.ConditionRoot = rowItem
            Else

                Dim parentContainerId = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_CONTAINER_PARENT_ID)

                If containerDictionary.ContainsKey(parentContainerId) Then
                    containerDictionary(parentContainerId).ConditionContainers.Add(rowItem)
                End If

            End If

            ' Dictionary.Add throws ArgumentException if a container id repeats.
            containerDictionary.Add(containerId, rowItem)

            ' The condition loop moves the reader over this container's condition rows and leaves
            ' it on the last one, so the next container starts on the following row: e.g. A with 2
            ' conditions and B with 1 use rows 1-2 and 3, with totalRows 2.
            FillConditionContainerConditions(dr, row, rowItem)
            rowItem.MarkClean()

            totalRows -= 1

            If totalRows > 0 Then dr.Read()

        End While
    End Sub

    Private Sub FillConditionContainerConditions(dr As SqlDataReader, row As EntityFilter, cc As ConditionContainer)

        Dim conditionConverter = New StaticDbToProperty(Manifest)
        ' The condition count is read from column 12 and the condition's field id from column 14
        ' of each row.
        conditionConverter.IndexOfConditionCount = EntityFilterSelectQueryBuilder.R1_IDX_CONDITION_COUNT
        conditionConverter.IndexOfConditionFieldId = EntityFilterSelectQueryBuilder.R1_IDX_CONDITION_ENTITY_FIELD_ID

        Dim conditionCount As Integer = conditionConverter.GetConditionCount(dr)

        While conditionCount > 0
            Dim rowItem As Condition = New Condition

            rowItem.EntityProperty = conditionConverter.GetProperty(dr)

            rowItem.MarkClean()

            cc.Conditions.Add(rowItem)

            conditionCount -= 1
            ' Advances only between conditions; the container loop does its own Read afterwards.
            If conditionCount > 0 Then dr.Read()
        End While


    End Sub

    Private Sub FillViewColumns(dr As SqlDataReader, row As EntityFilter)
        ' Sort order and row height are read from the current first-set row before NextResult,
        ' after which those columns are no longer available.
        Dim sortOrder = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_SORTORDER)
        Dim rowHeight = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_ROWHEIGHT)

        Dim newColumnCollection = New EntityListColumnCollectionDynamic
        dr.NextResult()

        ' 0 means ascending and 1 descending; other values leave the collection's default.
        If sortOrder = 0 Then
            newColumnCollection.SortOrder = ComponentModel.ListSortDirection.Ascending
        ElseIf sortOrder = 1 Then
            newColumnCollection.SortOrder = ComponentModel.ListSortDirection.Descending
        End If

        newColumnCollection.RowHeight = rowHeight

        Dim hasSortableColumn = False

        While dr.Read
            ' GetInt32 and GetBoolean here have no NULL check, so a NULL in column 0, 2, 3 or 5
            ' throws.
            Dim colId = dr.GetInt32(EntityFilterSelectQueryBuilder.R2_IDX_CLN_ID)
            Dim fieldId = dr.GetInt32(EntityFilterSelectQueryBuilder.R2_IDX_CLN_FIELD_ID)
            Dim width = dr.GetInt32(EntityFilterSelectQueryBuilder.R2_IDX_CLN_WIDTH)
            Dim resultBase As Domain.FieldDefinition.IBaseFieldDefinition = Nothing
            ' An unknown field id still adds a column, with Nothing as its field definition.
            If Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldId) Then
                resultBase = Manifest.EntityDefinition.FieldIdDict(fieldId)
            End If
            Dim newColumnItem = New EntityListColumnInfo(colId, resultBase, width)

            newColumnCollection.ColumnsList.Add(newColumnItem)

            ' Only the first column flagged in column 5 becomes the sort column; later flags are
            ' ignored.
            If dr.GetBoolean(EntityFilterSelectQueryBuilder.R2_IDX_CLN_IS_SORT_COLUMN) And Not hasSortableColumn Then
                newColumnCollection.SortColumn = newColumnItem
                hasSortableColumn = True
            End If

        End While

        newColumnCollection.MarkClean()
        row.Columns = newColumnCollection
    End Sub


End Class
End Namespace
