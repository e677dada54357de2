Imports System.Data.SQLite
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.FilterTree

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Builds one node of the filter tree from a row, as either a directory or a regular filter.
    ''' </summary>
    Public Class FilterTreeNodeResultToEntityConverter
        Inherits BaseResultToEntityConverter(Of FilterTreeNode)

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader) As FilterTreeNode
            Dim filterTypeTmp As Integer = GetInteger(dr, 3)
            Dim nodeType As Filter.FilterType

            ' Only codes 1000 and 2000 are mapped. Any other code throws, so a single row of an
            ' unmapped type stops the load.
            Select Case filterTypeTmp
                Case Filter.FilterType.Directory
                    nodeType = Filter.FilterType.Directory
                Case Filter.FilterType.Filter
                    nodeType = Filter.FilterType.Filter
                Case Else
                    Throw New NotImplementedException("Filter type not implemented")
            End Select

            ' The node type and the sort order from field 6 go through the constructor rather than
            ' through properties.
            Dim ent As New FilterTreeNode(nodeType, GetInteger(dr, 6)) 'SortOrder
            ent.Id = GetInteger(dr, 0)
            ' In this row shape field 4 is the expanded flag and field 5 the modified date. The
            ' directory converter reads its modified date from field 4, so the two converters
            ' expect different queries.
            ent.Modified = GetDate(dr, 5)
            ent.Name = GetString(dr, 2)
            ent.Description = GetString(dr, 8)
            ent.ParentId = GetInteger(dr, 1)
            ent.IsExpanded = GetBoolean(dr, 4)
            ent.MarkClean()
            Return ent
        End Function

        Public Overrides Function ConvertToEntityBase(dr As SQLiteDataReader, ent As FilterTreeNode) As FilterTreeNode
            Throw New NotImplementedException()
        End Function
    End Class

End Namespace
