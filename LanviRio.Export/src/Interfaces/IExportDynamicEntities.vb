Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest

Namespace Interfaces
    ''' <summary>
    ''' Contract for the plug-ins that ExportFactory discovers: shown by the IBaseExportCommon
    ''' members, run by the menu and the dialog through the overload without a preset, and by a
    ''' toolbar button through the overload with its preset id.
    ''' </summary>
    Public Interface IExportDynamicEntities
        Inherits IBaseExportCommon, IEntityExport

        Overloads Sub Export(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic, presetId As Integer)

    End Interface
End Namespace
