Imports LanviRio.Domain.Manifest

Namespace Interfaces
''' <summary>
''' Interface für Plugins vom Typ Import
''' </summary>
''' <remarks></remarks>
Public Interface IImportDynamicEntities
    Inherits Plugin.IPlugin, IImportBase

#Region "Methods"
    ''' <summary>
    ''' Runs the plugin's import on the given manifest after the user picks the plugin in the
    ''' browser.
    ''' </summary>
    Sub Import(ByVal manifest As IManifest)

#End Region

End Interface
End Namespace
