Imports System.Collections.Generic
Imports System.Windows.Forms
Imports LanviRio.Common.Extern
Imports LanviRio.UI.Components.My.Resources
Imports LanviRio.Domain.EntityAction
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityAction
Imports LanviRio.UI.ErrorHandling

#Disable Warning CA1706
''' <summary>
''' Context menu whose items are rebuilt each time Entities is assigned; the manifest given to the
''' constructor supplies the action definitions and the type cache.
''' </summary>
Public Class EntityActionContextMenu
    Inherits ContextMenuStrip

    ''' <summary>
    ''' Key prefix, joined with the entity type name, for entries in the manifest's
    ''' DynamicObjectCache, so every menu sharing a manifest reuses the resolved types.
    ''' </summary>
    Private Const CACHE_UI_ACTIONS_CONTECT_MENU_TYPES As String = "UI_ActionsContextMenu"

    Private _Manifest As IManifest
    Private _entities As IEnumerable(Of DynamicEntityBase)

    Public Sub New(ByVal manifest As IManifest)
        _Manifest = manifest
        Me.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(MyBase.Font)
    End Sub

    Public ReadOnly Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public Property Entities() As IEnumerable(Of DynamicEntityBase)
        Get
            Return _entities
        End Get
        Set(ByVal value As IEnumerable(Of DynamicEntityBase))
            _entities = value
            ' Assigning Entities rebuilds the items at once; assigning Nothing throws from
            ' AddDropDownItems.
            Me.AddDropDownItems()
        End Set
    End Property

    Private Sub AddDropDownItems()
        If Manifest Is Nothing Then
            Throw New NullReferenceException("Manifest can not be nothing")
        End If
        If Entities Is Nothing Then
            Throw New NullReferenceException("Entities can not be nothing")
        End If

        Me.Items.Clear()

        ' An empty selection shows a single disabled italic item naming the entity definition, and
        ' no actions.
        If Entities.Any = False Then
            Dim nonItem As New ToolStripMenuItem(String.Format(LangResource.No0Selected, Manifest.EntityDefinition.Name), Nothing)
            nonItem.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(New Font(nonItem.Font, FontStyle.Italic))
            nonItem.Enabled = False
            Me.Items.Add(nonItem)
            Exit Sub
        End If

        Dim actions As Dictionary(Of Domain.EntityAction.IEntityActionDefinition, Type)
        ' Action types are resolved from the first entity only; every selected entity is run
        ' through those same types.
        actions = GetEntityActionTypes(Entities.First)

        For Each kvp As KeyValuePair(Of Domain.EntityAction.IEntityActionDefinition, Type) In actions
            Dim item As ToolStripMenuItem
            ' The "&" prefix makes the action name's first character the menu access key.
            item = New ToolStripMenuItem("&" + kvp.Key.Name, kvp.Key.Icon)
            ' The handler reads the Entities property when clicked, not a snapshot from menu build
            ' time, and creates a separate action instance for each entity.
            AddHandler item.Click, Sub()
                                       For Each ent As DynamicEntityBase In Me.Entities
                                           Dim action As BaseEntityAction
                                           action = Me.GetActionInstance(kvp.Value, ent)
                                           ' If the helper returns Cancel (for example from a
                                           ' confirmation prompt), Return leaves the lambda and
                                           ' the remaining entities are skipped.
                                           If New ProcessStartHelper(kvp.Key.AskConfirmation, action.GetFilename(), action.GetArgument()).Start() = DialogResult.Cancel Then
                                               Return
                                           End If
                                       Next
                                   End Sub
            Me.Items.Add(item)
        Next

        ' Reached only with a non-empty selection whose definition has no actions.
        If Me.Items.Count = 0 Then
            Dim itm As New ToolStripMenuItem(LangResource.NoActionsDefined, Nothing)
            itm.Font = Common.Helpers.FontSizePercentageHelper.AdjustFont(New Font(itm.Font, FontStyle.Italic))
            itm.Enabled = False
            Me.Items.Add(itm)
        End If
    End Sub

    ''' <summary>
    ''' The first call for an entity type asks the loader for each action's concrete type and caches
    ''' the dictionary; later calls for that type name return the cached one without reloading.
    ''' </summary>
    Private Function GetEntityActionTypes(ByVal Entity As DynamicEntityBase) As Dictionary(Of Domain.EntityAction.IEntityActionDefinition, Type)
        Dim dict As Dictionary(Of Domain.EntityAction.IEntityActionDefinition, Type)
        Dim actionLoader As Loader.EntityAction.EntityActionLoader
        Dim EntityType As Type
        EntityType = Entity.GetType

        Dim cacheIdentifier As String = String.Format("{0}_{1}", CACHE_UI_ACTIONS_CONTECT_MENU_TYPES, EntityType.Name)
        If Manifest.DynamicObjectCache.ContainsKey(cacheIdentifier) Then
            Return CType(Manifest.DynamicObjectCache(cacheIdentifier), Dictionary(Of Domain.EntityAction.IEntityActionDefinition, Type))
        Else
            actionLoader = New Loader.EntityAction.EntityActionLoader(Manifest, Entity)
            dict = New Dictionary(Of Domain.EntityAction.IEntityActionDefinition, Type)
            For Each action As Domain.EntityAction.IEntityActionDefinition In Manifest.EntityDefinition.Actions
                dict.Add(action, actionLoader.GetEntityActionType(action))
            Next
            Manifest.DynamicObjectCache.Add(cacheIdentifier, dict)
            Return dict
        End If
    End Function

    Private Function GetActionInstance(ByVal t As Type, ByVal ent As DynamicEntityBase) As BaseEntityAction
        ' Each action type needs a constructor that takes the entity as its only argument, because
        ' Activator passes exactly that.
        GetActionInstance = CType(Activator.CreateInstance(t, New Object() {ent}), BaseEntityAction)
    End Function

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        ' On disposal the items and the manifest and entity references are released.
        If disposing Then
            Me.Items.Clear()
            _Manifest = Nothing
            _entities = Nothing
        End If
    End Sub

End Class
#Enable Warning CA1706
