''' <summary>
''' Results are typed only as DynamicEntityBase, the shared base of records.
''' </summary>
Public Interface IEntityCreator
  Function GetNew() As Domain.Entity.DynamicEntityBase
End Interface
