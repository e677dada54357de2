Imports LanviRio.Domain.Manifest

''' <summary>
''' Wraps the import workflow: ShowDialog builds an ImportFactory over the stored manifest, passes
''' its plugins to a browser dialog, and runs the chosen plugin's Import on that same manifest. The
''' factory and the dialog are disposed on every exit path, including cancel.
''' </summary>
Public Class ImportFactory
    Inherits LanviRio.Plugin.PluginFactory(Of Interfaces.IImportDynamicEntities)

    Sub New(ByVal manifest As IManifest)
        MyBase.New(manifest, "Import", "IMPORT_PluginTypesCache", "lanvirio.import")
    End Sub
End Class

Public Class ImportPluginsDialog
    Private _Manifest As IManifest
    ''' <summary>
    ''' ctor
    ''' </summary>
    ''' <param name="manifest"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal manifest As IManifest)
        _Manifest = manifest
    End Sub

    Public ReadOnly Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public Function ShowDialog() As DialogResult
        Using pluginfactory = New ImportFactory(Manifest)
            With pluginfactory
                Using plugindialog = New LanviRio.Plugin.FrmPluginBrowser(.GetPlugins(), "import")
                    plugindialog.Text = My.Resources.LangResource.Import
                    ' Any result other than OK, such as closing the window, is reported as Cancel
                    ' and no plugin runs.
                    If plugindialog.ShowDialog() <> DialogResult.OK Then Return DialogResult.Cancel
                    ' The cast throws InvalidCastException if the selection does not implement
                    ' IImportDynamicEntities.
                    DirectCast(plugindialog.SelectedPlugin, Interfaces.IImportDynamicEntities).Import(Manifest)
                    Return DialogResult.OK
                End Using
            End With
        End Using
    End Function
End Class
