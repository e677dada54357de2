Imports LanviRio.Domain.Filter

Namespace ResultToEntityConverter

    ''' <summary>
    ''' Creates a tree node for either a directory row or a filter row, reading fixed ordinals with
    ''' no Offset. This includes the parent ID at ordinal 1 and the expanded state at ordinal 4.
    ''' </summary>
    Public Class FilterTreeNodeResultToEntityConverter : Inherits ResultToEntityConverter.BaseResultToEntityConverter(Of LanviRio.Domain.FilterTree.FilterTreeNode)


        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader) As LanviRio.Domain.FilterTree.FilterTreeNode
            Dim FilterTypeInt As Integer = MyBase.GetInteger(dr, 3)
            Dim FilterTypeEnum As Domain.Filter.Filter.FilterType
            ' The stored type number is mapped explicitly: 1000 becomes Directory and 2000 becomes
            ' Filter. Any other value throws NotImplementedException before a node is created.
            Select Case FilterTypeInt
                Case Domain.Filter.Filter.FilterType.Directory
                    FilterTypeEnum = Domain.Filter.Filter.FilterType.Directory
                Case Domain.Filter.Filter.FilterType.Filter
                    FilterTypeEnum = Domain.Filter.Filter.FilterType.Filter
                Case Else : Throw New NotImplementedException("Filter type not implemented")
            End Select
            ' The type and the integer at ordinal 6 must go to the constructor. The remaining
            ' values are set afterwards, and then the node is marked clean.
            Dim returnval As New LanviRio.Domain.FilterTree.FilterTreeNode(FilterTypeEnum, MyBase.GetInteger(dr, 6))
            returnval.Id = MyBase.GetInteger(dr, 0)
            returnval.Modified = MyBase.GetDate(dr, 5)
            returnval.Name = MyBase.GetString(dr, 2)
            returnval.Description = MyBase.GetString(dr, 8)
            returnval.ParentId = MyBase.GetInteger(dr, 1)
            returnval.IsExpanded = MyBase.GetBoolean(dr, 4)
            returnval.MarkClean()
            Return returnval
        End Function

        Public Overrides Function ConvertToEntityBase(dr As Microsoft.Data.SqlClient.SqlDataReader, ent As LanviRio.Domain.FilterTree.FilterTreeNode) As LanviRio.Domain.FilterTree.FilterTreeNode
            Throw New NotImplementedException()
        End Function


    End Class

End Namespace
