Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports LanviRio.Plugin
Imports LanviRio.Domain.Entity

Namespace Interfaces
    ''' <summary>
    ''' Contract for the plug-ins that PrintFactory discovers; the menu and the dialog show each one
    ''' by its Name, Image and Description from IPlugin.
    ''' </summary>
    Public Interface IPrintDynamicEntities
        Inherits IPlugin

        ''' <summary>
        ''' This is the overload the menu and the dialog call, passing the provider they own along
        ''' with the default list columns.
        ''' </summary>
        Sub Print(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic)
        Sub Print(manifest As IManifest, entsProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic, presetId As Integer)

    End Interface
End Namespace
