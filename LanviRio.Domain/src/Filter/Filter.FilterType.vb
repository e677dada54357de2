Namespace Filter
    Partial Public MustInherit Class Filter

        ''' <summary>
        ''' Kind of a node in the filter tree; the value is what the DALs store in tbl_filters.Type.
        ''' </summary>
        Public Enum FilterType
            Directory = 1000
            Filter = 2000
        End Enum

    End Class
End Namespace
