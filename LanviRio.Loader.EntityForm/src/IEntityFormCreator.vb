Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm.EntityForm

''' <summary>
''' Factory contract whose GetNew takes the same arguments as FrmTest's constructor.
''' </summary>
Public Interface IEntityFormCreator
   
    Function GetNew(manifest As IManifest,entityType As Type, ent As DynamicEntityBase, mainForm As Form) As FrmEntityBase

End Interface
