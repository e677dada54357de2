Imports LanviRio.Plugin
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain
Imports LanviRio.Printing.Interfaces


''' <summary>
''' Not a form itself: it stores the manifest, entity provider and columns, shows a plug-in
''' browser, and prints through the plug-in the user picks.
''' </summary>
Public Class PrintPluginsDialog


#Region "Constructors"
    Public Sub New(manifest As IManifest, entity As DynamicEntityBase, columns As EntityListColumnCollectionStatic)
        _Manifest = manifest
        _Columns = columns
        ' A single entity is wrapped in a one-item collection so that every constructor ends
        ' with a provider.
        _EntitiesProvider = New EntitiesProvider(New EntityCollection(Of DynamicEntityBase) From {entity})
    End Sub

    ''' <summary>
    ''' Entities will be cloned!
    ''' </summary>
    ''' <param name="manifest"></param>
    ''' <param name="entities">Entities will be cloned</param>
    Public Sub New(manifest As IManifest, entities As IEnumerable(Of DynamicEntityBase), columns As EntityListColumnCollectionStatic)
        _Manifest = manifest
        _Columns = columns
        _EntitiesProvider = New EntitiesProvider(entities)
    End Sub

    ''' <summary>
    ''' Entities will be cloned!
    ''' </summary>
    ''' <param name="manifest"></param>
    ''' <param name="entitiesResult">Entities will be cloned</param>
    Public Sub New(manifest As IManifest, entitiesResult As EntityDataReaderResult(Of Domain.Entity.DynamicEntityBase), columns As EntityListColumnCollectionStatic)
        _Manifest = manifest
        _Columns = columns
        ' Only the Entities of the reader result are used; the rest of the result is ignored.
        _EntitiesProvider = New EntitiesProvider(entitiesResult.Entities)
    End Sub

    ''' <summary>
    ''' Entities will be cloned!
    ''' </summary>
    ''' <param name="manifest"></param>
    ''' <param name="entitiesProvider"></param>
    Public Sub New(manifest As IManifest, entitiesProvider As EntitiesProvider, columns As EntityListColumnCollectionStatic)
        _Manifest = manifest
        ' The caller's provider is stored as it is, and the caller keeps ownership; the
        ' context menu disposes it after ShowDialog returns.
        _EntitiesProvider = entitiesProvider
        _Columns = columns
    End Sub

#End Region

#Region "Properties"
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
    Public Function ShowDialog() As DialogResult

        ' A fresh factory is created on each call and disposed together with the browser when
        ' the function exits, after Print has returned.
        Using factory As New PrintFactory(Manifest)
            Using frm As New FrmPluginBrowser(factory.GetPlugins(), "print")
                frm.Text = My.Resources.LangResource.Print
                Dim ans As DialogResult = frm.ShowDialog()
                ' Any result other than OK, such as closing the window, is reported as Cancel,
                ' and nothing is printed.
                If ans <> Windows.Forms.DialogResult.OK Then
                    Return Windows.Forms.DialogResult.Cancel
                End If


                ' The cast holds because the factory only lists IPrintDynamicEntities
                ' plug-ins; this uses the overload without a preset id.
                DirectCast(frm.SelectedPlugin, IPrintDynamicEntities).Print(Manifest, EntitiesProvider, Columns)
                Return Windows.Forms.DialogResult.OK
            End Using
        End Using
    End Function


End Class
