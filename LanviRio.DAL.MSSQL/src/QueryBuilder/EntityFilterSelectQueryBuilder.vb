Imports Microsoft.Data
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder

    ''' <summary>
    ''' Builds the reads that load a saved filter. One command returns two result sets: first the
    ''' filter flattened with its condition containers, conditions, condition values and tags, then
    ''' its view columns. The R1_ and R2_ constants are the column ordinals of those two sets, so
    ''' they must change together with the SQL. A second command lists the startup filter ids in
    ''' display order.
    ''' </summary>
    Public Class EntityFilterSelectQueryBuilder
        Inherits BaseQueryBuilder

        Public Sub New(manifest As IManifest)
            MyBase.New(manifest)
        End Sub

        ''' <summary>
        ''' Ordinals of the first result set. The filter columns repeat on every row because of the
        ''' joins.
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

        ''' <summary>
        ''' R1_IDX_CVALUE_COUNT counts the value rows that share this condition and value index.
        ''' R1_IDX_CVALUE_VALUE_COUNT counts the condition's distinct value indexes. For a condition
        ''' with two values at index 0 and one at index 1, the first reads 2 on the index-0 rows and
        ''' 1 on the index-1 row, and the second reads 2 on all three rows.
        ''' </summary>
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
        ''' Ordinals of the second result set, which holds the view columns sorted by DisplayOrder.
        ''' </summary>
        Public Const R2_IDX_CLN_ID As Integer = 0
        Public Const R2_IDX_CLN_FILTER_ID As Integer = 1
        Public Const R2_IDX_CLN_FIELD_ID As Integer = 2
        Public Const R2_IDX_CLN_WIDTH As Integer = 3
        Public Const R2_IDX_CLN_DISPLAY_ORDER As Integer = 4
        Public Const R2_IDX_CLN_IS_SORT_COLUMN As Integer = 5
        Public Const R2_IDX_CLN_MODIFIED As Integer = 6


        ''' <summary>
        ''' The LEFT JOINs yield one row per condition value, or one row with nulls where a
        ''' container has no condition or a condition has no value, so a filter with no containers
        ''' still returns one row. Example: one container whose condition A holds two values and
        ''' whose condition B holds none gives three rows, each with ContainerCount 1 and
        ''' ConditionCount 2. B's row has ConditionValueCount 0 and a NULL ConditionValueIndexCount,
        ''' because the grouped subquery returns no row. Ordering by Parent_id ascending puts root
        ''' containers, whose parent is NULL, first in SQL Server.
        ''' </summary>
        Private Const BASE_SELECT_SQL = "
SELECT 
       /* ------------------------------------------------------ FILTER */
       f.Id AS FilterId,
       f.Name AS FilterName,       
       f.Description AS FilterDesciption, 
       f.Type AS FilterType,
       f.SortOrder AS FilterSortOrder,
       f.RowHeight AS FilterRowHeight, 
       f.Modified AS FilterModified,         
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
       cc.Modified AS ContainerModified,     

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
       c.modified AS ConditionModified,      
              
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
       cv.Modified  AS ConditionValueModified,           

       /* ------------------------------------------------------ TAG VALUES */   
       t.Id AS TagId,
       t.Name AS TagName,
       t.Modified AS TagModified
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
      Modified      
FROM
    tbl_filters_view    
WHERE
     Filter_id=@id     
ORDER BY
      DisplayOrder ASC;
"

        Public Function GetSelectByIdQuery(id As Integer) As SqlClient.SqlCommand
            Dim cmd = New SqlClient.SqlCommand With {
               .CommandText = BASE_SELECT_SQL
            }
            ' The same @id feeds both statements in the batch.
            cmd.Parameters.Add("@id", SqlDbType.Int).Value = id
            Return cmd
        End Function

        ''' <summary>
        ''' Startup ids are sorted by [order], with NULL orders placed last and modified breaking
        ''' ties.
        ''' </summary>
        Public Function GetSelectByStartupIdListQuery() As SqlClient.SqlCommand
            Return New SqlClient.SqlCommand With {
               .CommandText = "SELECT Filter_id FROM tbl_filters_startup ORDER BY CASE WHEN [order] IS NULL THEN 1 ELSE 0 END,[order],modified"
            }
        End Function

    End Class
End Namespace
