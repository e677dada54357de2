Imports LanviRio.Common.Language
Imports LanviRio.Domain.Manifest
Imports LanviRio.Plugin

''' <summary>
''' Plug-in factory for print plug-ins; it only supplies the printing folder, the type-cache
''' name and the pipeline name to the base PluginFactory, which does the discovery and
''' GetPlugins.
''' </summary>
Public Class PrintFactory
    Inherits PluginFactory(Of Interfaces.IPrintDynamicEntities)
    Private Const PrintingNSFolder As String = "Printing"
    Private Const PluginTypedCacheName As String = "PRINTING_PluginTypesCache"
    Private Const PrintingPipelineName As String = "lanvirio.printing" ' this is the config-file pipeline-name! (Don't confuse it with a lanviRio preset!)

    Public Sub New(manifest As IManifest)
        MyBase.New(manifest, PrintingNSFolder, PluginTypedCacheName, PrintingPipelineName)
    End Sub

End Class
