Imports LanviRio.Domain.Manifest
Imports System.Data.SQLite

Namespace QueryBuilder

    ''' <summary>
    ''' Builds the commands that read one saved filter, with its condition tree and column layout,
    ''' and the ordered startup filter ids.
    ''' </summary>
    Public Class EntityFilterSelectQueryBuilder
        Inherits BaseQueryBuilder

        ''' <summary>
        ''' R1 constants are column positions in the first result set and must follow the SELECT
        ''' list order. R1_IDX_CVALUE_COUNT (17) is the number of value rows that share the row's
        ''' condition and value index. R1_IDX_CVALUE_VALUE_COUNT (19) is the number of distinct
        ''' value indexes of that condition.
        ''' </summary>
        Public Const R1_IDX_FILTER_ID = 0
        Public Const R1_IDX_FILTER_NAME = 1
        Public Const R1_IDX_FILTER_DESCRIPTION = 2
        Public Const R1_IDX_FILTER_TYPE = 3
        Public Const R1_IDX_FILTER_SORTORDER = 4
        Public Const R1_IDX_FILTER_ROWHEIGHT = 5
        Public Const R1_IDX_FILTER_MODIFIED = 6
        Public Const R1_IDX_CONTAINER_COUNT = 7
        Public Const R1_IDX_CONTAINER_ID = 8
        Public Const R1_IDX_CONTAINER_PARENT_ID = 9
        Public Const R1_IDX_CONTAINER_CONDITIONOPERATOR = 10
        Public Const R1_IDX_CONTAINER_MODIFIED = 11
        Public Const R1_IDX_CONDITION_COUNT = 12
        Public Const R1_IDX_CONDITION_ID = 13
        Public Const R1_IDX_CONDITION_ENTITY_FIELD_ID = 14
        Public Const R1_IDX_CONDITION_OPERATOR_TYPE = 15
        Public Const R1_IDX_CONDITION_MODIFIED = 16
        Public Const R1_IDX_CVALUE_COUNT = 17
        Public Const R1_IDX_CVALUE_ID = 18
        Public Const R1_IDX_CVALUE_VALUE_COUNT = 19
        Public Const R1_IDX_CVALUE_VALUE_INDEX = 20
        Public Const R1_IDX_CVALUE_VALUE_STRING = 21
        Public Const R1_IDX_CVALUE_VALUE_DATE = 22
        Public Const R1_IDX_CVALUE_VALUE_TIME = 23
        Public Const R1_IDX_CVALUE_VALUE_INTEGER = 24
        Public Const R1_IDX_CVALUE_VALUE_TAG_ID = 25
        Public Const R1_IDX_CVALUE_VALUE_DOUBLE = 26
        Public Const R1_IDX_CVALUE_VALUE_BOOLEAN = 27
        Public Const R1_IDX_CVALUE_MODIFIED = 28
        Public Const R1_IDX_TAG_ID = 29
        Public Const R1_IDX_TAG_NAME = 30
        Public Const R1_IDX_TAG_MODIFIED = 31

        ''' <summary>
        ''' R2 constants are column positions in the second result set, which holds the filter's
        ''' view columns.
        ''' </summary>
        Public Const R2_IDX_CLN_ID = 0
        Public Const R2_IDX_CLN_FILTER_ID = 1
        Public Const R2_IDX_CLN_FIELD_ID = 2
        Public Const R2_IDX_CLN_WIDTH = 3
        Public Const R2_IDX_CLN_DISPLAY_ORDER = 4
        Public Const R2_IDX_CLN_IS_SORT_COLUMN = 5
        Public Const R2_IDX_CLN_MODIFIED = 6

        ''' <summary>
        ''' Two statements run in one command, so a reader gets the condition rows first and must
        ''' move to the next result for the view columns. The LEFT JOINs give one row per filter,
        ''' container, condition and value combination, repeating the filter data on each row; a
        ''' filter with no containers still gives one row with nulls. The counts tell the reader how
        ''' many rows form each level. For example, one container with two conditions of one value
        ''' each gives two rows, each with ContainerCount 1 and ConditionCount 2.
        ''' </summary>
        Private Const BASE_SELECT_SQL As String =
"
SELECT 
       /* ------------------------------------------------------ FILTER */
       f.Id AS FilterId,
       f.Name AS FilterName,       
       f.Description AS FilterDesciption, 
       f.Type AS FilterType,
       f.SortOrder AS FilterSortOrder,
       f.RowHeight AS FilterRowHeight, 
       strftime('%Y-%m-%d %H:%M:%f',f.Modified, 'localtime') AS FilterModified,         
       /* ------------------------------------------------------ CONDITION CONTAINERS */       
       (SELECT 
               COUNT(*) 
       FROM 
               tbl_conditions_containers cc1 
       WHERE 
               cc1.Filter_id = f.Id) AS ContainerCount,
       cc.Id AS ContainerId,       
       cc.Parent_id AS ContainerParentId,       
       cc.ConditionsOperator AS ContainerConditionsOperator,  
       strftime('%Y-%m-%d %H:%M:%f',cc.Modified, 'localtime') AS ContainerModified,     

       /* ------------------------------------------------------ CONDITIONS */       
       (SELECT       
                COUNT(*)
       FROM
                tbl_conditions c2
       WHERE
                c2.container_id = cc.id) AS ConditionCount,   
       c.Id AS ConditionId,       
       c.Entity_field_id AS ConditionEntityFieldId,
       c.Operator_type  AS ConditionOperatorType,       
       strftime('%Y-%m-%d %H:%M:%f',c.modified, 'localtime') AS ConditionModified,      
              
       /* ------------------------------------------------------ CONDITION VALUES */       
       (SELECT       
                COUNT(*)
       FROM
                tbl_conditions_values cv2
       WHERE
                cv2.condition_id = cv.[condition_id] AND
                cv2.valueindex = cv.valueindex) AS ConditionValueCount,                   
       cv.id AS ConditionValueId,   
       (SELECT       
                COUNT(DISTINCT cv3.ValueIndex)
       FROM
                tbl_conditions_values cv3
       WHERE
                cv3.condition_id = cv.[condition_id]
       GROUP BY
                cv3.condition_id) AS ConditionValueIndexCount, 
       cv.ValueIndex AS ConditionValueIndex,          
       cv.ValueString AS ConditionValueString, 
       cv.ValueDate AS ConditionValueDate, 
       cv.ValueTime AS ConditionValueTime, 
       cv.ValueInteger AS ConditionValueInteger, 
       cv.ValueTagId AS ConditionValueTagId, 
       cv.ValueDouble AS ConditionValueDouble, 
       cv.ValueBoolean AS ConditionValueBoolean,
       strftime('%Y-%m-%d %H:%M:%f',cv.Modified, 'localtime')  AS ConditionValueModified,           

       /* ------------------------------------------------------ TAG VALUES */   
       t.Id AS TagId,
       t.Name AS TagName,
       strftime('%Y-%m-%d %H:%M:%f',t.Modified, 'localtime') AS TagModified
FROM 
     tbl_filters f
LEFT JOIN tbl_conditions_containers AS cc ON f.[Id] = cc.Filter_id
LEFT JOIN tbl_conditions AS c ON cc.[Id] = c.Container_id
LEFT JOIN tbl_conditions_values AS cv ON c.id = cv.[Condition_id]
LEFT JOIN tbl_tags AS t ON cv.ValueTagId = t.id
WHERE 
    f.id = @id
ORDER BY 
    cc.Parent_id ASC, cv.id ASC,cv.ValueIndex ASC;
SELECT
      Id, 
      Filter_id, 
      Field_id, 
      Width, 
      DisplayOrder, 
      IsSortColumn, 
      strftime('%Y-%m-%d %H:%M:%f',Modified, 'localtime')      
FROM
    tbl_filters_view    
WHERE
     Filter_id=@id     
ORDER BY
      DisplayOrder ASC;
"

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        Public Function GetSelectByIdQuery(id As Integer) As SQLiteCommand
            Dim result = New SQLiteCommand With {
                .CommandText = BASE_SELECT_SQL
            }

            result.Parameters.Add("@id", DbType.Int32).Value = id

            Return result
        End Function

        ''' <summary>
        ''' Rows whose order is null come after all numbered rows, then rows sort by order, then by
        ''' modified. For example, orders 1, null, 0 are read as 0, 1, null.
        ''' </summary>
        Public Function GetSelectByStartupIdListQuery() As SQLiteCommand

            Dim result = New SQLiteCommand With {
                .CommandText = "SELECT Filter_id FROM tbl_filters_startup ORDER BY CASE WHEN [order] IS NULL THEN 1 ELSE 0 END,[order],modified"
            }

            Return result
        End Function

    End Class

End Namespace
