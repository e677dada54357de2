''' <summary>
''' Event data carrying one dynamic entity, fixed when constructed and read-only afterwards.
''' </summary>
Public Class DynamicEntityEventArgs
    Inherits EventArgs

    ReadOnly Property Entity As Entity.DynamicEntityBase

    Public Sub New(ByVal ent As Entity.DynamicEntityBase)
        Me._Entity = ent
    End Sub

End Class
