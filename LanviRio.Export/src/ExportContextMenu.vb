Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Export.Interfaces

''' <summary>
''' Context menu that lists every export plug-in found by its ExportFactory, plus a Browse item
''' that opens the picker dialog; the plug-in items are rebuilt each time Entities or
''' EntitiesAction is assigned.
''' </summary>
Public Class ExportContextMenu
    Inherits ContextMenuStrip

    ''' <summary>
    ''' Created once in the constructor and re-added on every rebuild, so its OnBrowseClick
    ''' handler stays attached across Items.Clear.
    ''' </summary>
    Private ReadOnly mnuBrowse As ToolStripMenuItem
    Private ReadOnly mnuSep As New ToolStripSeparator
    ''' <summary>
    ''' Owned by this menu; it is disposed and set to Nothing in Dispose.
    ''' </summary>
    Private exportFactory As ExportFactory

    Private _Manifest As IManifest
    Private _entities As IEnumerable(Of DynamicEntityBase)
    Private _entitiesAction As Func(Of IEnumerable(Of DynamicEntityBase))
    Private _DefaultColumns As EntityListColumnCollectionStatic

    Public Sub New(manifest As IManifest)
        _Manifest = manifest
        Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(Font)

        exportFactory = New ExportFactory(manifest)

        mnuBrowse = New ToolStripMenuItem(My.Resources.LangResource.Browse, My.Resources.BitmapResource.application_view_icons, AddressOf OnBrowseClick)

    End Sub

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public Property Entities As IEnumerable(Of DynamicEntityBase)
        Get
            Return _entities
        End Get
        Set(value As IEnumerable(Of DynamicEntityBase))
            _entities = value
            AddDropDownItems()
        End Set
    End Property

    Public Property EntitiesAction As Func(Of IEnumerable(Of DynamicEntityBase))
        Get
            Return _entitiesAction
        End Get
        Set(value As Func(Of IEnumerable(Of DynamicEntityBase)))
            _entitiesAction = value
            AddDropDownItems()
        End Set
    End Property

    ''' <summary>
    ''' Read only when an item is clicked, so it can be set at any time before then.
    ''' </summary>
    Public Property DefaultColumns As EntityListColumnCollectionStatic
        Get
            Return _DefaultColumns
        End Get
        Set(value As EntityListColumnCollectionStatic)
            _DefaultColumns = value
        End Set
    End Property


    Private Sub AddDropDownItems()

        If Manifest Is Nothing Then Throw New NullReferenceException("Manifest can not be nothing")

        For Each itm As ToolStripItem In Items
            RemoveHandler itm.Click, AddressOf ExportItemClick
        Next

        Items.Clear()
        Items.Add(mnuBrowse)
        Items.Add(mnuSep)


        Dim plugins As IEnumerable(Of IExportDynamicEntities) = exportFactory.GetPlugins()

        For Each cp As IExportDynamicEntities In plugins
            ' Each plug-in becomes one item whose Tag holds the plug-in itself.
            Dim mnu As New ToolStripMenuItem(cp.Name, cp.Image)
            mnu.Tag = cp
            mnu.ToolTipText = cp.Description
            AddHandler mnu.Click, AddressOf ExportItemClick
            Items.Add(mnu)
        Next

        If Not plugins.Any() Then
            Dim mnu As New ToolStripMenuItem(My.Resources.LangResource.NoExportOptionsAvailable) With {.Image = Nothing}
            mnu.Font = New Font(mnu.Font, FontStyle.Italic)
            Items.Add(mnu)
        End If
    End Sub


    Private Sub ExportItemClick(sender As Object, e As EventArgs)
        ' The provider wraps both the fixed list and the delegate, and it is disposed as soon
        ' as the plug-in's Export returns.
        Using ep As New EntitiesProvider(Entities, EntitiesAction)
            Dim itm As ToolStripItem = DirectCast(sender, ToolStripItem)
            Dim plugin As IExportDynamicEntities = itm.Tag
            plugin.Export(Manifest, ep, DefaultColumns)
        End Using
    End Sub


    Private Sub OnBrowseClick(sender As Object, e As EventArgs)
        Using ep As New EntitiesProvider(Entities, EntitiesAction)
            Dim diag As New ExportPluginsDialog(Manifest, ep, DefaultColumns)
            diag.ShowDialog()
        End Using
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        If disposing Then
            If exportFactory IsNot Nothing Then
                exportFactory.Dispose()
            End If
            exportFactory = Nothing

            Items.Clear()

            _Manifest = Nothing
            _entities = Nothing
            _entitiesAction = Nothing
        End If
    End Sub

End Class
