Imports LanviRio.Plugin
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Export.Interfaces

''' <summary>
''' Not a form itself: it stores the manifest, entity provider and columns, shows a plug-in
''' browser, and exports through the plug-in the user picks.
''' </summary>
Public Class ExportPluginsDialog

#Region "Constructors"
    ''' <summary>
    ''' Wraps the single entity in a one-item EntityCollection so that one record goes through the
    ''' same provider path as a list.
    ''' </summary>
    Public Sub New(manifest As IManifest, entity As DynamicEntityBase, columns As EntityListColumnCollectionStatic)
        _Manifest = manifest
        _Columns = columns
        _EntitiesProvider = New EntitiesProvider(New EntityCollection(Of DynamicEntityBase) From {entity})
    End Sub

    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), columns As EntityListColumnCollectionStatic)
        _Manifest = manifest
        _Columns = columns
        ' The list is passed to a new EntitiesProvider as it is; only the fixed-list form of the
        ' provider is used here.
        _EntitiesProvider = New EntitiesProvider(entities)
    End Sub

    Public Sub New(manifest As IManifest, entitiesResult As EntityDataReaderResult(Of DynamicEntityBase), columns As EntityListColumnCollectionStatic)
        _Manifest = manifest
        _Columns = columns
        ' Only the Entities of the reader result are used.
        _EntitiesProvider = New EntitiesProvider(entitiesResult.Entities)
    End Sub

    ''' <summary>
    ''' The caller's provider is stored as it is, and the caller keeps ownership; the context
    ''' menu disposes it after ShowDialog returns.
    ''' </summary>
    Public Sub New(manifest As IManifest, entitiesProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic)
        _Manifest = manifest
        _EntitiesProvider = entitiesProvider
        _Columns = columns
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Each of these three fields is set only by a constructor and exposed read-only.
    ''' </summary>
    Private _Manifest As IManifest
    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Private _EntitiesProvider As EntitiesProvider
    Public ReadOnly Property EntitiesProvider As EntitiesProvider
        Get
            Return _EntitiesProvider
        End Get
    End Property

    Private _Columns As EntityListColumnCollectionStatic
    Public ReadOnly Property Columns As EntityListColumnCollectionStatic
        Get
            Return _Columns
        End Get
    End Property

#End Region
    ''' <summary>
    ''' A new ExportFactory is created on each call and disposed, along with the browser form, when
    ''' the method returns. Any answer other than OK from the browser is reported as Cancel, and
    ''' nothing is exported.
    ''' </summary>
    Public Function ShowDialog() As DialogResult

        Using factory As New ExportFactory(Manifest)
            Using frm As New FrmPluginBrowser(factory.GetPlugins(), "export")
                frm.Text = My.Resources.LangResource.Export
                Dim ans As DialogResult = frm.ShowDialog()
                If ans <> Windows.Forms.DialogResult.OK Then
                    Return Windows.Forms.DialogResult.Cancel
                End If

                ' Export runs inside both Using blocks, so the factory that supplied the plug-in
                ' is still alive. DirectCast throws InvalidCastException if the selected plug-in
                ' does not implement IExportDynamicEntities.
                DirectCast(frm.SelectedPlugin, IExportDynamicEntities).Export(Manifest, EntitiesProvider, Columns)
                Return Windows.Forms.DialogResult.OK
            End Using
        End Using
    End Function


End Class
