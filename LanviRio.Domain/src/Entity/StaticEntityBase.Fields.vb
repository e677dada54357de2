Namespace Entity
    Partial Public MustInherit Class StaticEntityBase

        ''' <summary>
        ''' Read and written through the GetId/SetId and GetModifiedDate/SetModifiedDate overrides.
        ''' </summary>
        Private _id As Integer
        Private _modified As DateTime

    End Class
End Namespace
