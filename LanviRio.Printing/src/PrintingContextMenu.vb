Imports System.ComponentModel
Imports LanviRio.Common.Language
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Common.Helpers
Imports LanviRio.Printing.Interfaces

''' <summary>
''' Context menu that lists every print plug-in found by its PrintFactory, plus a Browse item
''' that opens the picker dialog; the plug-in items are rebuilt each time Entities or
''' EntitiesAction is assigned.
''' </summary>
Public Class PrintingContextMenu
    Inherits ContextMenuStrip

    ''' <summary>
    ''' Created once in the constructor and re-added on every rebuild, so its OnBrowseClick
    ''' handler stays attached across Items.Clear.
    ''' </summary>
    Private ReadOnly mnuBrowse As ToolStripMenuItem
    Private ReadOnly mnuSep As New ToolStripSeparator
    ''' <summary>
    ''' Owned by this menu; it is disposed and set to Nothing in Dispose, so the menu must not
    ''' be rebuilt after disposal.
    ''' </summary>
    Private printFactory As PrintFactory

    Private _Manifest As IManifest
    Private _entities As IEnumerable(Of DynamicEntityBase)
    Private _entitiesAction As Func(Of IEnumerable(Of DynamicEntityBase))
    Private _DefaultColumns As EntityListColumnCollectionStatic

    Public Sub New(manifest As IManifest)
        _Manifest = manifest
        Font = Global.LanviRio.Common.Helpers.FontSizePercentageHelper.AdjustFont(Font)

        printFactory = New PrintFactory(manifest)

        ' The handler is attached here, not in AddDropDownItems, which only detaches
        ' PrintItemClick, so Browse keeps working after each rebuild.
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
            ' Every assignment rebuilds the items, so setting both Entities and EntitiesAction
            ' rebuilds twice; Manifest must already be set or the rebuild throws.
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
    ''' Unlike the two properties above, this does not rebuild the menu; it is read only when an
    ''' item is clicked, so it can be set at any time before then.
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

        ' Guards the plug-in lookup below, which needs the manifest that the factory was built
        ' with.
        If Manifest Is Nothing Then Throw New NullReferenceException("Manifest can not be nothing")

        ' Handlers are detached before Items.Clear so that discarded plug-in items no longer
        ' reference this menu.
        Dim oldItems As New List(Of ToolStripItem)
        For Each itm As ToolStripItem In Items
            RemoveHandler itm.Click, AddressOf PrintItemClick
            If itm IsNot mnuBrowse AndAlso itm IsNot mnuSep Then oldItems.Add(itm)
        Next

        Items.Clear()
        For Each itm As ToolStripItem In oldItems
            Dim noticeFont As Font = If(itm.Tag Is Nothing, itm.Font, Nothing)
            itm.Dispose()
            If noticeFont IsNot Nothing Then noticeFont.Dispose()
        Next
        Items.Add(mnuBrowse)
        Items.Add(mnuSep)


        Dim plugins As IEnumerable(Of IPrintDynamicEntities) = printFactory.GetPlugins()

        For Each cp As IPrintDynamicEntities In plugins
            ' Each plug-in becomes one item whose Tag holds the plug-in itself;
            ' PrintItemClick reads it back from there.
            Dim mnu As New ToolStripMenuItem(cp.Name, cp.Image)
            mnu.Tag = cp
            mnu.ToolTipText = cp.Description
            AddHandler mnu.Click, AddressOf PrintItemClick
            Items.Add(mnu)
        Next

        ' With no plug-ins, the menu ends up as Browse, the separator and one italic notice
        ' item.
        If Not plugins.Any() Then
            ' No click handler is attached, so clicking the notice does nothing.
            Dim mnu As New ToolStripMenuItem(My.Resources.LangResource.NoPrintOptionsAvailable) With {.Image = Nothing}
            mnu.Font = New Font(mnu.Font, FontStyle.Italic)
            Items.Add(mnu)
        End If
    End Sub


    Private Sub PrintItemClick(sender As Object, e As EventArgs)
        ' The provider wraps both the fixed list and the delegate, and it is disposed as soon
        ' as the plug-in's Print returns.
        Using ep As New EntitiesProvider(Entities, EntitiesAction)
            Dim itm As ToolStripItem = DirectCast(sender, ToolStripItem)
            ' This relies on the Tag set in AddDropDownItems; only plug-in items are wired to
            ' this handler.
            Dim plugin As IPrintDynamicEntities = itm.Tag
            plugin.Print(Manifest, ep, DefaultColumns)
        End Using
    End Sub


    Private Sub OnBrowseClick(sender As Object, e As EventArgs)
        Using ep As New EntitiesProvider(Entities, EntitiesAction)
            ' The same provider is passed to the dialog's provider constructor, and it is
            ' disposed only after the dialog and any printing have finished.
            Dim diag As New PrintPluginsDialog(Manifest, ep, DefaultColumns)
            diag.ShowDialog()
        End Using
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The base class is disposed first; after that, the factory and the cached references
        ' are released.
        MyBase.Dispose(disposing)
        If disposing Then
            'free other state (managed objects).
            If printFactory IsNot Nothing Then
                printFactory.Dispose()
            End If
            printFactory = Nothing

            Items.Clear()

            _Manifest = Nothing
            _entities = Nothing
            _entitiesAction = Nothing
        End If
    End Sub

End Class
