Imports LanviRio.Domain.Manifest
Imports LanviRio.Plugin

''' <summary>
''' Plug-in factory for export plug-ins; it only supplies the export folder, the type-cache
''' name and the pipeline name to the base PluginFactory, which does the discovery and
''' GetPlugins.
''' </summary>
Public Class ExportFactory
    Inherits PluginFactory(Of Interfaces.IExportDynamicEntities)
    Private Const ExportNSFolder As String = "Export"
    Private Const PluginTypedCacheName As String = "EXPORT_PluginTypesCache"
    Private Const ExportPipelineName As String = "lanvirio.export"

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest, ExportNSFolder, PluginTypedCacheName, ExportPipelineName)
    End Sub

End Class
