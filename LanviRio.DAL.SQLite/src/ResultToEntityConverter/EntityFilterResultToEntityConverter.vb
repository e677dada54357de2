Imports System.Data.SQLite

Imports LanviRio.Common
Imports LanviRio.DAL.SQLite.QueryBuilder
Imports LanviRio.Domain.EntityProperty
Imports LanviRio.Domain.Entity
Imports System.ComponentModel
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace ResultToEntityConverter


    ''' <summary>
    ''' Reads a saved filter from a query with two result sets. In the first, every row is one
    ''' condition of one condition container, and it also carries the filter header: column 7 is the
    ''' container count, 8 and 9 the container and parent ids, 10 the operator, and 12 the condition
    ''' count. The loops call Read themselves, so the caller must already be on the first row. The
    ''' second result set holds the list columns. FillViewColumns reads columns 4 and 5 from
    ''' whatever first-set row the reader stopped on, so that row must still carry them.
    ''' </summary>
    Public Class EntityFilterResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of EntityFilter)

        Public ReadOnly Property Manifest As IManifest

        Public Sub New(manifest As IManifest)
            Me.Manifest = manifest
        End Sub

        ''' <summary>
        ''' The order matters: FillFilter leaves the reader on the last row of the first set, and
        ''' FillViewColumns reads from that row before it moves on.
        ''' </summary>
        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As EntityFilter
            Dim row = New EntityFilter
            FillFilter(dr, row)
            FillViewColumns(dr, row)
            row.MarkClean()
            Return row
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As EntityFilter) As EntityFilter
            Throw New NotImplementedException
        End Function

        Private Sub FillFilter(dr As SQLiteDataReader, row As EntityFilter)
            Dim entityTypeId = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_TYPE)
            ' A NULL in column 3 reads as 0 and is rejected as well.
            If entityTypeId <> Filter.FilterType.Filter Then
                Throw New ArgumentOutOfRangeException("Database did not return correct type")
            End If

            row.Id = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_ID)
            row.Name = GetString(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_NAME)
            row.Description = GetString(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_DESCRIPTION)
            row.Modified = GetDate(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_MODIFIED)

            FillConditionContainer(dr, row)
        End Sub

        Private Sub FillConditionContainer(dr As SQLiteDataReader, row As EntityFilter)
            ' With a count of 0 or NULL, ConditionRoot is not set and the reader stays on its row.
            Dim containerCount = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_CONTAINER_COUNT)
            If containerCount = 0 Then
                Exit Sub
            End If

            Dim containerDict As New Dictionary(Of Integer, ConditionContainer)

            Do While (containerCount > 0)
                Dim conditionContainer As New ConditionContainer
                Dim currentLevelId = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_CONTAINER_ID)
                Dim oprId = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_CONTAINER_CONDITIONOPERATOR)

                ' Any operator id other than 0 or 1 leaves the container's default operator.
                If oprId = 0 Then
                    conditionContainer.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.And
                ElseIf oprId = 1 Then
                    conditionContainer.ConditionsOperator = ConditionContainer.ConditionsOperatorEnum.Or
                End If

                ' A container with a NULL parent becomes the root, and if several have one, the
                ' last replaces the earlier ones.
                If dr.IsDBNull(EntityFilterSelectQueryBuilder.R1_IDX_CONTAINER_PARENT_ID) Then
                    row.ConditionRoot = conditionContainer
                Else
                    Dim parentLevelId = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_CONTAINER_PARENT_ID)
                    ' A parent must come before its children; a child whose parent has not been
                    ' seen is left out of the tree, but it is still registered and its conditions
                    ' are still read.
                    If containerDict.ContainsKey(parentLevelId) Then
                        containerDict(parentLevelId).ConditionContainers.Add(conditionContainer)
                    End If
                End If

                ' A container id that appears twice throws ArgumentException from Dictionary.Add.
                containerDict.Add(currentLevelId, conditionContainer)
                FillConditionContainerConditions(dr, row, conditionContainer)
                conditionContainer.MarkClean()
                containerCount -= 1
                ' Example: containers A with 2 conditions and B with 1 take rows A/c1, A/c2, B/c1,
                ' and the reader ends on the third row. Read is skipped after the last container
                ' so it stays there.
                If containerCount > 0 Then
                    dr.Read()
                End If
            Loop

        End Sub

        Private Sub FillConditionContainerConditions(dr As SQLiteDataReader, row As EntityFilter, cc As ConditionContainer)
            ' A new reader-to-property mapper is built for each container and given the indexes 12
            ' and 14 for the count and the field id.
            Dim db As New Conditions.StaticDbToProperty(Manifest)
            db.IndexOfConditionCount = EntityFilterSelectQueryBuilder.R1_IDX_CONDITION_COUNT
            db.IndexOfConditionFieldId = EntityFilterSelectQueryBuilder.R1_IDX_CONDITION_ENTITY_FIELD_ID
            Dim cnt As Integer = db.GetConditionCount(dr)
            Do While cnt > 0
                Dim co As New Domain.Conditions.Condition
                co.EntityProperty = db.GetProperty(dr)
                co.MarkClean()
                cc.Conditions.Add(co)
                cnt -= 1
                ' Each condition after the first is on its own row, so the reader moves forward
                ' inside the container's block.
                If cnt > 0 Then
                    dr.Read()
                End If
            Loop
        End Sub

        Private Sub FillViewColumns(dr As SQLiteDataReader, row As EntityFilter)
            ' These must be read before NextResult, which leaves the first result set.
            Dim orderValue = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_SORTORDER)
            Dim heightValue = GetInteger(dr, EntityFilterSelectQueryBuilder.R1_IDX_FILTER_ROWHEIGHT)
            Dim viewColCollection As New EntityListColumnCollectionDynamic
            dr.NextResult()
            ' Any other sort value leaves the collection's default direction.
            If orderValue = 0 Then
                viewColCollection.SortOrder = ListSortDirection.Ascending
            ElseIf orderValue = 1 Then
                viewColCollection.SortOrder = ListSortDirection.Descending
            End If

            viewColCollection.RowHeight = heightValue
            Dim sortColumnFound As Boolean = False

            Do While dr.Read
                ' Second-set columns used: 0 column id, 2 field id, 3 width, 5 sort flag, read
                ' without NULL checks.
                Dim columnId As Integer = dr.GetInt32(EntityFilterSelectQueryBuilder.R2_IDX_CLN_ID)
                Dim fieldId As Integer = dr.GetInt32(EntityFilterSelectQueryBuilder.R2_IDX_CLN_FIELD_ID)
                Dim width As Integer = dr.GetInt32(EntityFilterSelectQueryBuilder.R2_IDX_CLN_WIDTH)

                Dim fieldDefinition As IBaseFieldDefinition = Nothing
                ' An unknown field id still adds the column, with a Nothing field definition.
                If Manifest.EntityDefinition.FieldIdDict.ContainsKey(fieldId) Then
                    fieldDefinition = Manifest.EntityDefinition.FieldIdDict(fieldId)
                End If

                Dim columnInfo As New EntityListColumnInfo(columnId, fieldDefinition, width)
                viewColCollection.ColumnsList.Add(columnInfo)

                ' Only the first flagged column becomes the sort column.
                If dr.GetBoolean(EntityFilterSelectQueryBuilder.R2_IDX_CLN_IS_SORT_COLUMN) And Not sortColumnFound Then
                    viewColCollection.SortColumn = columnInfo
                    sortColumnFound = True
                End If
            Loop

            viewColCollection.MarkClean()

            row.Columns = viewColCollection
        End Sub

    End Class

End Namespace
