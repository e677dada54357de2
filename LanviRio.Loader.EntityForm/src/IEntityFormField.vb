Imports LanviRio.Domain.Manifest

''' <summary>
''' A field exposes its edit control and must be disposed.
''' </summary>
Public Interface IEntityFormField : Inherits IDisposable

    ReadOnly Property EditControl As Control
End Interface
