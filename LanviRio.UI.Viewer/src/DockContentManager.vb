Imports LanviRio.Common
Imports LanviRio.Common.Extensions
Imports LanviRio.Domain
Imports LanviRio.Domain.Extensions
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest
Imports LanviRio.UI.Components

''' <summary>
''' Keeps the list of docked panels, shows or reuses them in the DockPanel, and relays entity
''' events from list panels and entity forms to the summary pane. Panels join only through
''' AddPanel, and they leave only when their Disposed event fires.
''' </summary>
Public Class DocumentPanelManager

    ''' <summary>
    ''' Raised with the PanEntity that sent the change as sender and its DynamicEntityEventArgs
    ''' as e, just before the summary pane reloads.
    ''' </summary>
    Public Event PanelSelectionChanged(sender As Object, e As EventArgs)

    Private _DockPanel As WeifenLuo.WinFormsUI.Docking.DockPanel
    Private _SummaryPanel As PanSummary
    Private _Manifest As IManifest
    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below attach to whichever manager is
    ''' assigned. Each save or delete in an entity form then refreshes the visible list and
    ''' updates the summary.
    ''' </summary>
    Private WithEvents _EntityFormManager As EntityFormManager

    ''' <summary>
    ''' Holds only panels added through AddPanel. OnPanelDispose removes each one, so the list
    ''' never keeps a disposed panel.
    ''' </summary>
    Private ReadOnly _panels As New List(Of PanBase)

    Public Sub New(manifest As IManifest, dockPanel As WeifenLuo.WinFormsUI.Docking.DockPanel, summaryPanel As PanSummary, entityFormManager As EntityFormManager)
        _Manifest = manifest
        _DockPanel = dockPanel
        _SummaryPanel = summaryPanel
        ' Assigning through the property sets the WithEvents field, and this is what wires the
        ' Handles clauses. Writing the field straight from elsewhere would move those handlers
        ' to the new value.
        Me.EntityFormManager = entityFormManager
    End Sub

    Public ReadOnly Property DockPanel As WeifenLuo.WinFormsUI.Docking.DockPanel
        Get
            Return _DockPanel
        End Get
    End Property

    Public ReadOnly Property SummaryPanel As PanSummary
        Get
            Return _SummaryPanel
        End Get
    End Property

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public Property EntityFormManager As EntityFormManager
        Get
            Return _EntityFormManager
        End Get
        Private Set(value As EntityFormManager)
            _EntityFormManager = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the live list, not a copy. Callers that close panels while enumerating must take
    ''' a snapshot first, as CloseAll does.
    ''' </summary>
    Public ReadOnly Property Panels As IEnumerable(Of PanBase)
        Get
            Return _panels
        End Get
    End Property

#Region "Public functions"
    Public Function ShowFilter(filter As EntityFilter) As PanBase
        Return ShowFilter(filter, Nothing)
    End Function

    ''' <summary>
    ''' Reuses an open PanEntity instead of opening a second tab for the same filter. A match is
    ''' either an equal filter, by the Filter type's equality operator, or a filter carrying the
    ''' very same non-null Tag object.
    ''' </summary>
    Public Function ShowFilter(filter As EntityFilter, formAppearanceInfo As Components.PanEntityAppearanceInfo) As PanBase
        'Se già presente non riapro.
        Dim foundPan As PanBase = Nothing
        Dim filterToCompare As Domain.Filter.Filter
        ' The loop does not stop at the first match, so if several panels match, the last one
        ' in _panels is shown.
        For Each pan As PanBase In Me.Panels
            If TypeOf pan Is PanEntity Then
                filterToCompare = CType(pan, PanEntity).Filter
                If filterToCompare IsNot Nothing Then
                    ' AndAlso binds tighter than Or, so this reads as "equal, or (tag set and
                    ' same tag)". Or does not short-circuit, so the equality test always runs
                    ' even when the tags match.
                    If filterToCompare = filter Or filter.Tag IsNot Nothing AndAlso filterToCompare.Tag Is filter.Tag Then
                        foundPan = pan
                    End If
                End If
            End If
        Next

        ' A reused panel keeps its own appearance, and the formAppearanceInfo passed in is
        ' then ignored.
        If foundPan IsNot Nothing Then
            foundPan.Show(Me.DockPanel)
            Return foundPan
        Else
            ' A new panel always uses the manifest's own EntityType, whatever entity the
            ' filter targets.
            Dim pl As PanEntity = New PanEntity(Me.Manifest, Me.Manifest.EntityType, Me.EntityFormManager, filter, formAppearanceInfo)
            Me.AddPanel(pl)
            Return pl
        End If
    End Function

    ''' <summary>
    ''' Shows the panel only if this manager tracks it. Any other panel is silently ignored.
    ''' </summary>
    Public Sub ShowExistingPanel(pan As PanBase)
        For Each panel As PanBase In Panels
            If pan Is panel Then
                pan.Show(Me.DockPanel)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Wires the events before adding and showing the panel, so a selection raised while it is
    ''' first shown already reaches the summary.
    ''' </summary>
    Public Sub AddPanel(pan As PanBase)
        ' This Disposed handler is the only path that removes a panel from _panels and
        ' detaches its entity handlers.
        AddHandler pan.Disposed, AddressOf OnPanelDispose
        If TypeOf pan Is PanEntity Then
            AddHandler CType(pan, PanEntity).EntitySelectionChanged, AddressOf PanelEntitySelectionChanged
            AddHandler CType(pan, PanEntity).EntityPropertyChanged, AddressOf PanelEntityPropertyChanged
            AddHandler CType(pan, PanEntity).EntityDeleted, AddressOf PanelEntityDeleted
        End If
        ' Gives the panel a back reference to this manager.
        pan.PanelPoolManager = Me
        _panels.Add(pan)
        pan.Show(Me.DockPanel)
    End Sub

    ''' <summary>
    ''' Forwards the event first, then points the summary pane at the newly selected entity and
    ''' redraws it.
    ''' </summary>
    Private Sub PanelEntitySelectionChanged(sender As Object, e As DynamicEntityEventArgs)
        RaiseEvent PanelSelectionChanged(sender, e)
        LoadSummary(e.Entity)
    End Sub

    ''' <summary>
    ''' Redraws whatever entity the summary already shows. It does not check which entity
    ''' changed.
    ''' </summary>
    Private Sub PanelEntityPropertyChanged(sender As Object, e As EventArgs)
        SummaryPanel.RefreshSummary()
    End Sub

    ''' <summary>
    ''' A panel may delete an entity other than the one summarised, so the repository is asked
    ''' whether the summarised entity still exists. The pane is cleared only when it does not.
    ''' </summary>
    Private Sub PanelEntityDeleted(sender As Object, e As EventArgs)
        ' The Exists check hits the repository on every delete event, but only when a summary
        ' entity is set.
        If SummaryPanel.Entity IsNot Nothing AndAlso Not DAL.Factory.GetEntityRepositoryInstance(Me.Manifest, Me.Manifest.EntityType).Exists(SummaryPanel.Entity) Then
            SummaryPanel.ClearSummary()
        End If
    End Sub

    Public Sub CloseAll()
        CloseAll(False)
    End Sub

    ''' <summary>
    ''' Without forceClose, panels whose CloseButton is False stay open. With forceClose True,
    ''' every tracked panel is closed.
    ''' </summary>
    Public Sub CloseAll(forceClose As Boolean)
        ' Closing may dispose a panel, whose handler then removes it from _panels, so the loop
        ' walks a snapshot array.
        For Each pan As PanBase In _panels.ToArray
            If forceClose Or pan.CloseButton Then
                pan.Close(True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keeps the active document and any panel without a close button. Panels that are not the
    ''' active document are closed even when floating or docked outside the document area.
    ''' </summary>
    Public Sub CloseAllButCurrent()
        For Each pan As PanBase In _panels.ToArray
            If Me.DockPanel.ActiveDocument IsNot pan AndAlso pan.CloseButton Then
                pan.Close(True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Does nothing when no tracked panel is the active document, or when that panel has no
    ''' close button.
    ''' </summary>
    Public Sub CloseCurrent()
        Dim pan As PanBase = GetVisibleDocumentPanel()
        If pan IsNot Nothing AndAlso pan.CloseButton Then
            pan.Close(True)
        End If
    End Sub

    ''' <summary>
    ''' Runs on both EntitySaved and EntityDeleted from the form manager. VB's relaxed delegates
    ''' let this parameterless sub handle them. Only the active document's list is refreshed,
    ''' and other open lists keep their old rows.
    ''' </summary>
    Public Sub RefreshEntitiesVisibleDocumentPanel() Handles _EntityFormManager.EntityDeleted, _EntityFormManager.EntitySaved
        Dim pan As PanBase = GetVisibleDocumentPanel()
        If pan IsNot Nothing AndAlso TypeOf pan Is PanEntity Then
            CType(pan, PanEntity).RefreshEntities()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the first document tab whose saved filter has the same Id. New, unsaved filters
    ''' never match, since their Id is not compared.
    ''' </summary>
    Public Sub RefreshFilter(filter As Domain.Filter.Filter)
        ' Filters of any type other than EntityFilter are ignored.
        If Not TypeOf filter Is EntityFilter Then Exit Sub
        For Each pan As PanBase In _panels
            If pan.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Document And TypeOf pan Is PanEntity Then
                Dim panEnt As PanEntity = CType(pan, PanEntity)
                ' Only the Id is compared here, not the filter's content, so a tab is found
                ' even after the filter was edited.
                If panEnt.Filter IsNot Nothing AndAlso Not panEnt.Filter.IsNew AndAlso panEnt.Filter.Id = filter.Id Then
                    panEnt.RefreshFilter()
                    ' Stops after the first match, so a second tab with the same filter Id is
                    ' not refreshed.
                    Exit Sub
                End If
            End If
        Next

    End Sub
#End Region

    ''' <summary>
    ''' Returns Nothing when the active document is not one of the tracked panels, or when that
    ''' panel has left the document area.
    ''' </summary>
    Public Function GetVisibleDocumentPanel() As PanBase
        Dim panVisible As PanBase = Nothing
        For Each pan As PanBase In _panels
            ' ActiveDocument alone is not enough: the DockState check excludes a panel that
            ' has been floated or docked as a tool window.
            If Me.DockPanel.ActiveDocument Is pan AndAlso pan.DockState = WeifenLuo.WinFormsUI.Docking.DockState.Document Then
                panVisible = pan
                Exit For
            End If
        Next
        Return panVisible
    End Function

    ''' <summary>
    ''' Narrows the visible panel to a PanEntity. Other panel types and no panel both give
    ''' Nothing.
    ''' </summary>
    Public Function GetVisibleEntityPanelOrDefault() As PanEntity
        Dim docPanel As PanBase = GetVisibleDocumentPanel()
        If TypeOf docPanel Is PanEntity Then
            Return DirectCast(docPanel, PanEntity)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Undoes everything AddPanel wired, so the manager keeps no reference to a disposed panel
    ''' and its handlers cannot fire again.
    ''' </summary>
    Private Sub OnPanelDispose(sender As Object, e As EventArgs)
        If TypeOf sender Is PanEntity Then
            Dim panEnt As PanEntity = DirectCast(sender, PanEntity)
            RemoveHandler panEnt.EntitySelectionChanged, AddressOf PanelEntitySelectionChanged
            RemoveHandler panEnt.EntityPropertyChanged, AddressOf PanelEntityPropertyChanged
            RemoveHandler panEnt.EntityDeleted, AddressOf PanelEntityDeleted
        End If
        ' Every PanEntity is also a PanBase here, so an entity panel passes both checks and
        ' gets both kinds of cleanup.
        If TypeOf sender Is PanBase Then
            Dim panBase As PanBase = DirectCast(sender, PanBase)
            ' The handler detaches itself before removing the panel, which keeps the whole
            ' cleanup symmetric with AddPanel.
            RemoveHandler panBase.Disposed, AddressOf OnPanelDispose
            _panels.Remove(panBase)
        End If
    End Sub

    ''' <summary>
    ''' Sets the entity first, because RefreshSummary draws from SummaryPanel.Entity.
    ''' </summary>
    Private Sub LoadSummary(ent As Entity.DynamicEntityBase)
        SummaryPanel.Entity = ent
        SummaryPanel.RefreshSummary()
    End Sub

    ''' <summary>
    ''' Replaces the summary entity with the saved instance only when the Ids match. For
    ''' example, saving record 42 updates a summary showing 42, while a summary showing 17 is
    ''' left as it is.
    ''' </summary>
    Private Sub LoadSummaryFromEntityForm(sender As Object, e As DynamicEntityEventArgs) Handles _EntityFormManager.EntitySaved
        If SummaryPanel.Entity IsNot Nothing AndAlso e.Entity IsNot Nothing _
            AndAlso SummaryPanel.Entity.GetId = e.Entity.GetId Then
            SummaryPanel.Entity = e.Entity
            SummaryPanel.RefreshSummary()
        End If
    End Sub

    ''' <summary>
    ''' Clears the summary by setting the entity to Nothing and redrawing, but only when the
    ''' deleted entity's Id equals the summarised one.
    ''' </summary>
    Private Sub ClearSummaryFromEntityForm(sender As Object, e As DynamicEntityEventArgs) Handles _EntityFormManager.EntityDeleted
        If SummaryPanel.Entity IsNot Nothing AndAlso e.Entity IsNot Nothing _
            AndAlso SummaryPanel.Entity.GetId = e.Entity.GetId Then
            SummaryPanel.Entity = Nothing
            SummaryPanel.RefreshSummary()
        End If
    End Sub

    ''' <summary>
    ''' Asks every tracked panel, in any dock state, to apply its appearance again.
    ''' </summary>
    Public Sub RefreshDocumentsAppearance()
        For Each pan As PanBase In _panels
            pan.UpdateAppearance()
        Next
    End Sub

    ''' <summary>
    ''' Meant to be attached to a host's key events so that shortcuts reach the active document
    ''' panel.
    ''' </summary>
    Public Sub ExternalKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' F5 is checked before any modifiers, so Ctrl+F5 or Shift+F5 also refresh the list.
        If e.KeyCode = Keys.F5 Then
            RefreshEntitiesVisibleDocumentPanel()
        ElseIf e.ControlOnly() And e.KeyCode = Keys.F4 Then
            CloseCurrent()
        Else
            ' Every other key is forwarded to the active document panel, and dropped when
            ' there is none.
            Dim pan As PanBase = GetVisibleDocumentPanel()
            If pan IsNot Nothing Then
                pan.ExternalKeyDown(sender, e)
            End If
        End If
    End Sub

End Class

''' <summary>
''' Opens entity detail forms as owned windows of ParentForm and keeps one form per entity Id.
''' It tracks the forms until they are disposed and re-raises their save and delete events as
''' its own.
''' </summary>
Public Class EntityFormManager

    Public Event EntitySaved(sender As Object, e As DynamicEntityEventArgs)
    Public Event EntityDeleted(sender As Object, e As DynamicEntityEventArgs)

    Private _Manifest As Loader.Manifest.EntityManifest
    Private _ParentForm As Form

    ''' <summary>
    ''' Holds only forms made by CreateNewForm. OnFormDispose removes each one.
    ''' </summary>
    Private ReadOnly _forms As New List(Of Loader.EntityForm.EntityForm.FrmEntityBase)

    Public Sub New(manifest As Loader.Manifest.EntityManifest, parentForm As Form)
        _Manifest = manifest
        _ParentForm = parentForm
    End Sub

    Public ReadOnly Property Manifest As Loader.Manifest.EntityManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property ParentForm As Form
        Get
            Return _ParentForm
        End Get
    End Property

    Public ReadOnly Property Forms As IEnumerable(Of Loader.EntityForm.EntityForm.FrmEntityBase)
        Get
            Return _forms
        End Get
    End Property

    ''' <summary>
    ''' Re-raises with the original form as sender, so listeners can tell which window saved.
    ''' </summary>
    Private Sub OnEntitySaved(sender As Object, e As DynamicEntityEventArgs)
        RaiseEvent EntitySaved(sender, e)
    End Sub

    Private Sub OnEntityDeleted(sender As Object, e As DynamicEntityEventArgs)
        RaiseEvent EntityDeleted(sender, e)
    End Sub

    Public Sub CloseAll()
        'E' uno snapshot altrimenti l'enumerator deve tener conto delle modifiche sull'array fatte dentro i forms
        For Each form As Loader.EntityForm.EntityForm.FrmEntityBase In _forms.ToArray
            form.Close(False)
        Next
    End Sub

    ''' <summary>
    ''' Always opens a new, separate form for a new entity, with no duplicate check.
    ''' </summary>
    Public Sub ShowEntityForm()
        Dim frm As Loader.EntityForm.EntityForm.FrmEntityBase
        frm = CreateNewForm(Nothing)
        frm.Show(Me.ParentForm)
    End Sub

    ''' <summary>
    ''' Brings an existing form to the front when one is open for the same entity Id. Otherwise
    ''' it opens and returns a new form. A Nothing entity throws rather than opening a blank
    ''' form.
    ''' </summary>
    Public Function ShowEntityForm(ent As Entity.DynamicEntityBase) As Loader.EntityForm.EntityForm.FrmEntityBase
        If ent Is Nothing Then
            Throw New ArgumentNullException("ent")
        End If
        ' The query is lazy: Any and First each run it again over the live list. The
        ' IsDisposed test skips a form that is disposed but not yet removed.
        Dim forms As IEnumerable(Of Loader.EntityForm.EntityForm.FrmEntityBase) = _
            From item In Me.Forms Where item.Entity.GetId = ent.GetId And Not item.IsDisposed
        Dim frm As Loader.EntityForm.EntityForm.FrmEntityBase = Nothing

        ' When several open forms share the Id, the one earliest in _forms is chosen.
        If forms.Any Then
            frm = forms.First
            frm.BringToFront()
        Else
            frm = CreateNewForm(ent)
            frm.Show(Me.ParentForm)
        End If
        Return frm
    End Function

    ''' <summary>
    ''' The manifest builds the form, and this method only wires it and starts tracking it.
    ''' Callers must still call Show.
    ''' </summary>
    Private Function CreateNewForm(ent As Entity.DynamicEntityBase) As Loader.EntityForm.EntityForm.FrmEntityBase
        Dim frm As Loader.EntityForm.EntityForm.FrmEntityBase
        If ent Is Nothing Then
            frm = Manifest.GetNewEntityForm(Me.ParentForm)
        Else
            frm = Manifest.GetNewEntityForm(Me.ParentForm, ent)
        End If

        'Imposta la form come figlia della form del manager.
        frm.MainForm = Me.ParentForm
        ' The Disposed handler is the only path that stops tracking the form and detaches the
        ' save and delete relays.
        AddHandler frm.Disposed, AddressOf OnFormDispose
        AddHandler frm.EntitySaved, AddressOf OnEntitySaved
        AddHandler frm.EntityDeleted, AddressOf OnEntityDeleted
        ' The form is tracked before it is shown, so a second ShowEntityForm call for the same
        ' entity finds it.
        _forms.Add(frm)
        Return frm
    End Function

    ''' <summary>
    ''' Mirrors CreateNewForm by detaching the same three handlers, so disposed forms neither
    ''' raise events nor stay in _forms.
    ''' </summary>
    Private Sub OnFormDispose(sender As Object, e As EventArgs)
        If TypeOf sender Is Loader.EntityForm.EntityForm.FrmEntityBase Then
            Dim frm As Loader.EntityForm.EntityForm.FrmEntityBase = DirectCast(sender, Loader.EntityForm.EntityForm.FrmEntityBase)
            RemoveHandler frm.Disposed, AddressOf OnFormDispose
            RemoveHandler frm.EntitySaved, AddressOf OnEntitySaved
            RemoveHandler frm.EntityDeleted, AddressOf OnEntityDeleted
            _forms.Remove(frm)
        End If
    End Sub

End Class
