Imports LanviRio.Common.Helpers
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

''' <summary>
''' Drop-down with the clipboard commands for a set of entities: copy the view (the fields of
''' ViewColumns, or the default entity list columns when none are set), custom copy (the fields
''' chosen in FrmCustomCopy) and copy summary (every field of a single entity, row by row). The
''' entities are the fixed Entities or, when those are Nothing, what EntitiesAction returns at
''' the click.
''' </summary>
Public Class ClipboardContextMenu
    Inherits ContextMenuStrip

    Private ReadOnly mnuCopyView As ToolStripMenuItem
    Private ReadOnly mnuCustomCopy As ToolStripMenuItem
    Private ReadOnly mnuSep As New ToolStripSeparator
    Private ReadOnly mnuCopySummary As ToolStripMenuItem

    Private ReadOnly _Manifest As IManifest

    Public Sub New(manifest As IManifest)
        _Manifest = manifest
        Font = FontSizePercentageHelper.AdjustFont(Font)

        mnuCopyView = New ToolStripMenuItem(My.Resources.LangResource.CopyView, My.Resources.BitmapResource.clipboard_sign, AddressOf OnCopyViewClick)
        mnuCustomCopy = New ToolStripMenuItem(My.Resources.LangResource.CustomCopy, My.Resources.BitmapResource.clipboard_sign, AddressOf OnCustomCopyClick)
        mnuCopySummary = New ToolStripMenuItem(My.Resources.LangResource.CopySummary, My.Resources.BitmapResource.clipboard_sign, AddressOf OnCopySummaryClick)
        Items.AddRange(New ToolStripItem() {mnuCopyView, mnuCustomCopy, mnuSep, mnuCopySummary})
    End Sub

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public Property Entities As IEnumerable(Of DynamicEntityBase)

    Public Property EntitiesAction As Func(Of IEnumerable(Of DynamicEntityBase))

    ''' <summary>
    ''' Columns whose fields copy view writes, in their order.
    ''' </summary>
    Public Property ViewColumns As IEnumerable(Of EntityListColumnInfo)

    ''' <summary>
    ''' False disables the copy summary command, for menus that act on a whole list.
    ''' </summary>
    Public Property EnableSummaryButtons As Boolean = True

    ''' <summary>
    ''' Copy summary is offered only for exactly one given entity.
    ''' </summary>
    Protected Overrides Sub OnOpening(e As System.ComponentModel.CancelEventArgs)
        mnuCopySummary.Enabled = EnableSummaryButtons AndAlso Entities IsNot Nothing AndAlso Entities.Count() = 1
        MyBase.OnOpening(e)
    End Sub

    Private Function LoadEntities() As IEnumerable(Of DynamicEntityBase)
        Using ep As New EntitiesProvider(Entities, EntitiesAction)
            Return ep.LoadEntities().ToList()
        End Using
    End Function

    Public Sub OnCopyViewClick(sender As Object, e As EventArgs)
        Dim columns As IEnumerable(Of EntityListColumnInfo) = ViewColumns
        If columns Is Nothing Then columns = Manifest.EntityDefinition.DefaultColumnsEntityTable.Columns
        Dim fields As List(Of IBaseFieldDefinition) = (From c In columns Select c.Field).ToList()
        EntityViewToClipboardCreator.GetEntityToClipboard(Manifest, LoadEntities(), fields).ToClipboard()
    End Sub

    Private Sub OnCustomCopyClick(sender As Object, e As EventArgs)
        Using frm As New FrmCustomCopy(Manifest, Entities)
            If frm.ShowDialog() = DialogResult.OK Then
                EntityViewToClipboardCreator.GetEntityToClipboard(Manifest, LoadEntities(), frm.SelectedItems).ToClipboard()
            End If
        End Using
    End Sub

    Private Sub OnCopySummaryClick(sender As Object, e As EventArgs)
        Dim ent As DynamicEntityBase = LoadEntities().FirstOrDefault()
        If ent Is Nothing Then Return
        EntityDetailsToClipboardCreator.GetEntityToClipboard(Manifest, ent, Manifest.EntityDefinition.Fields).ToClipboard()
    End Sub

End Class
