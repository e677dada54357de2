Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest

Namespace Interfaces
    ''' <summary>
    ''' Exports the entities of the provider, with the given list columns as the default columns.
    ''' </summary>
    Public Interface IEntityExport

        Sub Export(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic)

    End Interface
End Namespace
