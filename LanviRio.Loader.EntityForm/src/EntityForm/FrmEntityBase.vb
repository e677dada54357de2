Imports LanviRio.Common
Imports LanviRio.Domain
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Tag
Imports LanviRio.Domain.Dirty
Imports LanviRio.UI.Components
Imports LanviRio.Export
Imports LanviRio.Printing
Imports LanviRio.UI.Clipboard
Imports LanviRio.Common.Helpers
Imports LanviRio.Settings
Imports LanviRio.Common.Language
Imports LanviRio.DAL
Imports LanviRio.Loader.EntityForm.My.Resources

Namespace EntityForm

''' <summary>
''' Base form that subclasses extend with their own tabs and edit controls; it owns the shown
''' entity, the toolbar and hotkey commands, the dirty indicator and the stored window layout.
''' </summary>
Public MustInherit Class FrmEntityBase : Inherits Form

#Region "Loading and storing layout"

    ''' <summary>
    ''' Extra pixels subtracted, on top of the system scrollbar sizes, when AddNewTabPage works out
    ''' the usable client size of TabMain.
    ''' </summary>
    Private Const SCROLLBAR_EXTRA_PADDING As Integer = 10

#Region "Properties and Fields"

    Public Event EntitySaved(ByVal sender As Object, ByVal e As DynamicEntityEventArgs)
    Public Event EntityDeleted(ByVal sender As Object, ByVal e As DynamicEntityEventArgs)

    ''' <summary>
    ''' Flag exposed to derived forms.
    ''' </summary>
    Protected processChangedEvents As Boolean = True

    ''' <summary>
    ''' Set only in the Shown handler, so the size changes made while the constructor applies stored
    ''' or default dimensions are not written back to the settings.
    ''' </summary>
    Private formShown As Boolean = False
    ''' <summary>
    ''' True when Close(False) was called; FormClosing then tells FormClosingHelper that the user
    ''' may not cancel the close.
    ''' </summary>
    Private formForcedClosing As Boolean = False

    ''' <summary>
    ''' Panels and pages created by AddTableLayoutPanel and AddNewTabPage are kept here so that
    ''' Dispose can release them explicitly.
    ''' </summary>
    Private ReadOnly tableLayoutPanels As New List(Of TableLayoutPanel)
    Private ReadOnly tabPages As New List(Of TabPage)

    Private actionsContextMenu As EntityActionContextMenu
    Private printContextMenu As PrintingContextMenu
    Private exportContextMenu As ExportContextMenu
    Private clipboardContextMenu As ClipboardContextMenu

    ''' <summary>
    ''' Holds the last location and size seen while the window was in the Normal state, so a
    ''' maximized window still stores its restore bounds.
    ''' </summary>
    Private ReadOnly formWindowStateNormalInfo As New WindowStateNormalInfo

    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.EntityForm)

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The order of steps matters: the entity must be set before MarkFormEntityPersistenaceState
    ''' reads it, and MainForm must be set before InitializeFormAppearance uses it to choose the
    ''' screen.
    ''' </summary>
    Public Sub New(ByVal manifest As IManifest, ByVal entityType As Type, ByVal ent As DynamicEntityBase, ByVal mainForm As Form)

        Me.DoubleBuffered = True
        ' The font is adjusted before InitializeComponent, so the designer controls are built with
        ' the scaled font and AutoScaleMode.Font scales from it.
        Me.Font = FontSizePercentageHelper.AdjustFont(Me.Font)
        InitializeComponent()

        'Do these adjustments after InitializeComponent() so you can see some of the buttons in the designer view
        TlbMain.Font = FontSizePercentageHelper.AdjustFont(TlbMain.Font)
        ' One Graphics object from this form supplies the device metrics used to scale the toolbar
        ' and status bar images.
        Dim g As Graphics = Me.CreateGraphics
        ImageScalingHelper.ScaleToolStrip(TlbMain, g)
        ImageScalingHelper.ScaleStatusStrip(StaMain, g)
        g.Dispose()

        ' A null entity fails here with ArgumentNullException, before the IsNew check on the next
        ' statement would dereference it.
        AssertIfNothing(ent)

        'Sometimes the entity could be newly created and NOT stored in the database yet.
        'Sometimes the entity could be a clone and therefor orphaned, but also NOT stored in the database yet.
        'Simply skip loading the entity from the databads in these cases.
        'In any other case, load the entity from the database because it could have been modified by any other viewer 
        'to prevent optimistic locking exceptiones
        If ent.IsNew Or ent.IsOrphaned() Then
            Me.Entity = ent
        Else
            ' The entity is re-read by its identity through the repository, so the form edits the
            ' stored state rather than the caller's possibly stale copy.
            Dim loadedEntity As DynamicEntityBase = Factory.GetEntityRepositoryInstance(manifest, entityType).GetBy(ent)
            If loadedEntity Is Nothing Then
                ' The row is gone, so the caller's object is kept but marked orphaned, and the
                ' user is warned.
                ent.MarkOrphaned()
                Me.Entity = ent
                ShowMessageboxEntityDoesNotExistsAnymore()
            Else
                Me.Entity = loadedEntity
            End If
        End If

        _Manifest = manifest
        _EntityType = entityType

        _MainForm = mainForm

        MarkFormEntityPersistenaceState()

        ' Each drop-down menu is built from the manifest here, but it gets its entity list only
        ' later in LoadControls.
        actionsContextMenu = New EntityActionContextMenu(manifest)
        TlbMainActions.SetDropDownWithScaling(actionsContextMenu)

        printContextMenu = New PrintingContextMenu(manifest)
        ' Print and export both start from a fresh default column collection of the entity
        ' definition, converted to a static collection.
        printContextMenu.DefaultColumns = manifest.EntityDefinition.GetNewDefaultEntityColumnCollection.ToStaticColumnCollection
        TlbMainPrint.SetDropDownWithScaling(printContextMenu)

        exportContextMenu = New ExportContextMenu(manifest)
        exportContextMenu.DefaultColumns = manifest.EntityDefinition.GetNewDefaultEntityColumnCollection.ToStaticColumnCollection
        TlbMainExport.SetDropDownWithScaling(exportContextMenu)

        clipboardContextMenu = New ClipboardContextMenu(manifest)
        TlbMainClipboard.SetDropDownWithScaling(clipboardContextMenu)

        ' Toolbar clicks are wired to the same methods the hotkeys call, so both paths behave the
        ' same way.
        AddHandler TlbMainNew.Click, AddressOf NewEntity
        AddHandler TlbMainClone.Click, AddressOf CloneEntity
        AddHandler TlbMainSave.Click, AddressOf SaveEntity
        AddHandler TlbMainSaveClose.Click, AddressOf SaveEntityAndClose
        AddHandler TlbMainDelete.Click, AddressOf DeleteEntity
        AddHandler TlbMainRefresh.Click, AddressOf RefreshEntity

        InitializeFormAppearance()

    End Sub

#End Region

#Region "Accessors and Mutators"

    ''' <summary>
    ''' A WithEvents field: when a new entity is assigned, including direct assignments in NewEntity
    ''' and RefreshEntity, the MarkedDirty handler moves to the new object.
    ''' </summary>
    Private WithEvents _entity As DynamicEntityBase

    Public Property Entity() As DynamicEntityBase
        Get
            Return _entity
        End Get
        Private Set(ByVal value As DynamicEntityBase)
            _entity = value
        End Set
    End Property

    Private _Manifest As IManifest
    Private _EntityType As Type

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property EntityType As Type
        Get
            Return _EntityType
        End Get
    End Property

    ''' <summary>
    ''' Format strings used by LoadControls: TitleString gets the definition name, display string
    ''' and id as arguments 0 to 2, and TitleStringNew gets only the name.
    ''' </summary>
    <System.ComponentModel.Category("Appearance - Title"), System.ComponentModel.Localizable(True)> Public Property TitleString As String = LangResource.PropertiesOf012
    <System.ComponentModel.Category("Appearance - Title"), System.ComponentModel.Localizable(True)> Public Property TitleStringNew As String = LangResource.New0

    ''' <summary>
    ''' When a derived form sets this, the Shown handler gives it the focus.
    ''' </summary>
    Protected Friend FirstEditControl As Control

    ''' <summary>
    ''' The main form from which this form was initially created.
    ''' It's usually the main search grid and stored to be able to have persist the appearance settings for this form
    ''' </summary>
    Public Property MainForm As Form

#End Region

#Region "Other public methods"

#Region "Event handlers"

    Protected Sub OnEntitySaved(ByVal ent As DynamicEntityBase)
        RaiseEvent EntitySaved(Me, New DynamicEntityEventArgs(ent))
    End Sub

    Protected Sub OnEntityDeleted(ByVal ent As DynamicEntityBase)
        RaiseEvent EntityDeleted(Me, New DynamicEntityEventArgs(ent))
    End Sub

#End Region

#Region "Form properties"

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' ORs an extra window style bit into the base creation parameters, keeping every style
            ' the base class set.
            cp.ExStyle = cp.ExStyle Or &H2000000
            Return cp
        End Get
    End Property

#End Region

#Region "Controls and form state"

    ''' <summary>
    ''' Derived forms override this to fill their own controls; it must be called again after every
    ''' entity swap, because the title, tags and menu entity lists all point at the current Entity.
    ''' </summary>
    Public Overridable Sub LoadControls()
        If Entity.IsNew Then
            Me.Text = String.Format(TitleStringNew, Manifest.EntityDefinition.Name)
        Else
            Me.Text = String.Format(TitleString, Manifest.EntityDefinition.Name, Entity.ToDisplayString(), Entity.GetId)
        End If

        'Fill Tags
        CntTagEditor.Manifest = Me.Manifest
        CntTagEditor.Tags = Me.Entity.Tags
        CntTagEditor.LoadTags()

        ' One single-item list is shared by all four drop-down menus, so each of them acts on
        ' exactly the entity shown.
        Dim ei As New List(Of DynamicEntityBase) From {Entity}
        actionsContextMenu.Entities = ei
        printContextMenu.Entities = ei
        exportContextMenu.Entities = ei
        clipboardContextMenu.Entities = ei
    End Sub

    ''' <summary>
    ''' Passing False makes the dirty-data prompt in FormClosing non-cancellable; True keeps the
    ''' normal behaviour.
    ''' </summary>
    Public Overloads Sub Close(ByVal allowCancel As Boolean)
        formForcedClosing = Not allowCancel
        Me.Close()
    End Sub

#End Region

#Region "Menu items"

    ''' <summary>
    ''' Raised by the current entity through the WithEvents field; enabling the status label is the
    ''' only visible dirty marker.
    ''' </summary>
    Private Sub MarkFormDirty(ByVal sender As Object, ByVal e As EventArgs) Handles _entity.MarkedDirty
        StaMainIsDirty.Enabled = True
    End Sub

    Private Sub MarkFormClean()
        StaMainIsDirty.Enabled = False
    End Sub

    Private Sub MarkFormEntityPersistenaceState()

        ' A new entity has no stored row yet, so clone, refresh and delete are disabled and the
        ' modified label is greyed out.
        Dim canBeChanged = Not Entity.IsNew

        TlbMainClone.Enabled = canBeChanged
        TlbMainRefresh.Enabled = canBeChanged
        TlbMainDelete.Enabled = canBeChanged
        StaMainModified.Enabled = Not Entity.IsNew

        StaMainModified.Text = Entity.GetModifiedDate().ToString()
    End Sub

    Protected Sub NewEntity(ByVal sender As Object, ByVal e As EventArgs)
        NewEntity(sender, e, True)
    End Sub

    ''' <summary>
    ''' Prevents the menu control handlers (implemented in the subclasses) to react on the HotKeys
    ''' whenever a control of a derived forms shadows the HotKey (like the DocumentEditor in the PropertiesOfDocument form 
    ''' is capturing HotKeys earlier in the pipeline than the form handler itself)
    ''' </summary>
    Private Sub HotKeys(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' The Ctrl+Shift combinations are tested before the plain Ctrl ones with the same keys;
        ' KeyPreview is on, so the form sees these keys before the focused control.
        If e.ControlShiftOnly() And e.KeyCode = Keys.S Then
            If SaveEntity(sender, e) Then
                ' The close still passes through FormClosing, which prompts again if the entity is
                ' still dirty.
                Me.Close()
            End If
            Return
        End If

        If e.ControlShiftOnly() And e.KeyCode = Keys.N Then
            ' The current entity is saved first, then reloaded and marked new as a copy by
            ' CloneEntity.
            SaveEntity(sender, e)
            CloneEntity(sender, e)
            Return
        End If

        If e.ControlOnly() And e.KeyCode = Keys.N Then
            NewEntity(sender, e)
            Return
        End If

        If e.ControlOnly() And e.KeyCode = Keys.S Then
            SaveEntity(sender, e)
            Return
        End If

        If e.ControlOnly() And e.KeyCode = Keys.E Then
            ExportEntity(sender, e)
            Return
        End If

        If e.ControlOnly() And e.KeyCode = Keys.P Then
            PrintEntity(sender, e)
            Return
        End If

        If e.ControlOnly() And e.KeyCode = Keys.Delete Then
            DeleteEntity(sender, e)
            Return
        End If

        ' F5 is matched without checking modifiers, so any modifier combination with F5 refreshes.
        If e.KeyCode = Keys.F5 Then
            RefreshEntity(sender, e)
        End If
    End Sub

#End Region

#End Region

#End Region

#Region "Private implementations"

#Region "Form behavior"

    ''' <summary>
    ''' If the user chooses Yes, the old entity is saved and the form then still moves on to a new
    ''' one; Cancel leaves everything unchanged.
    ''' </summary>
    Protected Sub NewEntity(ByVal sender As Object, ByVal e As EventArgs, ByVal warnIfDirty As Boolean)
        'Specific implementation that creates a concrete entity type
        If warnIfDirty And _entity.IsDirty And Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim result As DialogResult = MessageBoxHelper.ShowMessageboxDirtyData(True)
            If result = DialogResult.Cancel Then Return
            If result = DialogResult.Yes Then
                SaveEntity(sender, e)
            End If
        End If

        ' This assigns the field directly because the Entity setter is private; the WithEvents
        ' field still re-hooks MarkedDirty.
        _entity = Manifest.GetNewEntity()

        MarkFormEntityPersistenaceState()
        LoadControls()
        ' A freshly created entity starts clean, so the dirty marker is cleared after the controls
        ' are reloaded.
        MarkFormClean()
    End Sub

    Protected Sub CloneEntity(ByVal sender As Object, ByVal e As EventArgs)
        If Not Entity.IsNew Then
            If _entity.IsDirty And Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
                Dim result As DialogResult = MessageBoxHelper.ShowMessageboxDirtyData(True)
                If result = DialogResult.Cancel Then Return
                If result = DialogResult.Yes Then
                    SaveEntity(sender, e)
                End If
            End If

            ' The clone source is read back from the store, so the copy reflects the stored state,
            ' including any just-saved changes, rather than the in-memory object.
            Dim clonedEntity As DynamicEntityBase = Factory.GetEntityRepositoryInstance(Manifest, EntityType).GetBy(Entity)
            ' Enumerates the Tags collection once, while the loaded object is still in its stored
            ' state, before MarkNew changes it; the result is not used.
            If clonedEntity IsNot Nothing Then clonedEntity.Tags.Any()
            If clonedEntity Is Nothing Then
                ' The stored row is gone, so the current object itself is turned into a new,
                ' unsaved entity and the user is warned.
                Entity.MarkNew()
                LoadControls()
                ShowMessageboxEntityDoesNotExistsAnymore()
                Return
            End If

            clonedEntity.MarkNew()
            Entity = clonedEntity

            MarkFormEntityPersistenaceState()
            LoadControls()
            MarkFormClean()
        End If
    End Sub

    Protected Function SaveEntity(ByVal sender As Object, ByVal e As EventArgs) As Boolean
        Dim success As Boolean = True
        ' Running validation of the child controls first lets their validating handlers write
        ' pending edits before the entity is persisted.
        ValidateChildren()

        Factory.GetEntityRepositoryInstance(Manifest, EntityType).Save(Entity)

        ' The repository marks the entity orphaned when the stored row could not be updated; the
        ' method then returns False, which keeps SaveEntityAndClose and the FormClosing save
        ' handler from closing the form.
        If Entity.IsOrphaned() Then
            LoadControls()
            ShowMessageboxEntityDoesNotExistsAnymoreAfterSave()
            success = False
        End If

        MarkFormEntityPersistenaceState()
        LoadControls()
        MarkFormClean()

        ' EntitySaved is raised even on the orphaned path, so listeners must check the entity
        ' state themselves.
        OnEntitySaved(Entity)
        Return success
    End Function

    Protected Sub SaveEntityAndClose(ByVal sender As Object, ByVal e As EventArgs)
        ' Closes only when the save reported success; an orphaned save leaves the form open.
        If SaveEntity(sender, e) Then
            Me.Close()
        End If
    End Sub

    Protected Sub DeleteEntity(ByVal sender As Object, ByVal e As EventArgs)

        ' A new entity has no row to delete, so the command does nothing for it.
        If Not Entity.IsNew Then  'Only delete entities which are stored in the database

            If MessageBox.Show(String.Format(LangResource.DoYouWantToDeleteThisEntity, Manifest.EntityDefinition.Name), LangResource.Question, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = System.Windows.Forms.DialogResult.Yes Then
                'Must do a copy before creating a new entity, otherwise the old entity would be the same object on the heap
                'and sent as reference as eventData to OnEntityDeleted() --> Current entity would always be null
                Dim ent As DynamicEntityBase = Entity

                Factory.GetEntityRepositoryInstance(Manifest, EntityType).Delete(Entity)

                ' The form moves on to a new empty entity with warnIfDirty set to False; the
                ' deleted object is passed to listeners afterwards via the earlier captured
                ' reference.
                NewEntity(sender, e, False)

                OnEntityDeleted(ent)
            End If

        End If
    End Sub

#End Region

#End Region

#Region "Protected Internal Implementations/IO/Menu Processing"

#Region "Menu items"

    Protected Sub RefreshEntity(ByVal sender As Object, ByVal e As EventArgs)
        If Entity.IsNew Then Return
        ' Reloads by the identity of the current entity, which drops all unsaved edits in the
        ' form.
        Dim reloadedEntity As DynamicEntityBase = Factory.GetEntityRepositoryInstance(Manifest, EntityType).GetBy(Entity)
        If reloadedEntity Is Nothing Then
            'The entity does not exist within the database anymore! This usually happens when it was deleted.
            Entity.MarkNew()
            LoadControls()
            ShowMessageboxEntityDoesNotExistsAnymore()
        Else
            _entity = reloadedEntity
            LoadControls()
            MarkFormClean()
        End If
        ' Runs on both paths, so toolbar enablement follows the new IsNew state, such as disabling
        ' delete after the entity was marked new.
        MarkFormEntityPersistenaceState()
    End Sub

#End Region

#Region "Export and Print Menu Actions"

    ''' <summary>
    ''' Builds a fresh default column set per call and shows the plug-in dialog modally for the
    ''' current entity only.
    ''' </summary>
    Private Sub ExportEntity(ByVal sender As Object, ByVal e As EventArgs)
        Dim ised As EntityListColumnCollectionStatic = Manifest.EntityDefinition.GetNewDefaultEntityColumnCollection.ToStaticColumnCollection
        Dim epd As New ExportPluginsDialog(Manifest, Entity, ised)
        epd.ShowDialog()
    End Sub

    Private Sub PrintEntity(ByVal sender As Object, ByVal e As EventArgs)
        Dim isep As EntityListColumnCollectionStatic = Manifest.EntityDefinition.GetNewDefaultEntityColumnCollection.ToStaticColumnCollection
        Dim ppd As New PrintPluginsDialog(Manifest, Entity, isep)
        ppd.ShowDialog()
    End Sub

#End Region

#Region "Form appearance"

    Private Sub InitializeFormAppearance()

        'Setting basic form size
        'First, set the form to a reasonable default size
        If Viewer.Database.KeyValueSettings.Instance.EntityForm.Width = 0 Or Viewer.Database.KeyValueSettings.Instance.EntityForm.Height = 0 Then
            ' A stored width or height of zero counts as no stored size; the computed default is
            ' written into the settings and then applied like a stored value.
            Dim optimalFormSize As Size = GetOptimalFormSize(Screen.FromControl(Me))
            Viewer.Database.KeyValueSettings.Instance.EntityForm.Width = optimalFormSize.Width
            Viewer.Database.KeyValueSettings.Instance.EntityForm.Height = optimalFormSize.Height
        End If
        Me.Width = Viewer.Database.KeyValueSettings.Instance.EntityForm.Width
        Me.Height = Viewer.Database.KeyValueSettings.Instance.EntityForm.Height
        'Next Up, ensure that this popup window is shown on the screen the main form is located.
        Dim screenOfParentForm As Screen = Screen.FromControl(Me.MainForm)
        Dim screenOfCurrentForm As Screen = Screen.FromControl(Me)
        If Not screenOfParentForm.DeviceName = screenOfCurrentForm.DeviceName Then
            ' The position is kept as a fraction of the current screen and mapped onto the main
            ' form's screen; for example X=100 on a screen at X=0 that is 1920 wide gives 0.052,
            ' which on a parent screen at X=1920 that is 2560 wide becomes 1920+2560*0.052, about
            ' 2053.
            Dim deltaX As Double = (Me.Location.X - screenOfCurrentForm.Bounds.X) / screenOfCurrentForm.Bounds.Width
            Dim deltaY As Double = (Me.Location.Y - screenOfCurrentForm.Bounds.Y) / screenOfCurrentForm.Bounds.Height

            Dim locationNewX As Integer = CInt(screenOfParentForm.Bounds.X + screenOfParentForm.Bounds.Width * deltaX)
            Dim locationNewY As Integer = CInt(screenOfParentForm.Bounds.Y + screenOfParentForm.Bounds.Height * deltaY)

            Me.Location = New Point(locationNewX, locationNewY)
        End If

        'Last but not least, maximize the screen if it's the property of this form.
        If Viewer.Database.KeyValueSettings.Instance.EntityForm.Maximized Then
            ' Maximizing happens after the sizing, so the Normal bounds recorded below are the
            ' ones that were just set.
            Me.WindowState = FormWindowState.Maximized
        End If

        ' Records the starting Normal bounds, because SizeChanged does not record them until the
        ' form has been shown.
        UpdateWindowStateNormalInfo()
    End Sub

#End Region

#Region "Messages"

    Private Sub ShowMessageboxEntityDoesNotExistsAnymore()
        MessageBox.Show(LangResource.TheEntityDoesNotExistAnymoreInTheDatabase, LangResource.Warning, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    Private Sub ShowMessageboxEntityDoesNotExistsAnymoreAfterSave()
        MessageBox.Show(LangResource.TheEntityCouldNotBeUpdatedInTheDatabase, LangResource.Warning, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

#End Region

#End Region

#Region "Protected Helpers"

    Private Sub StoreLayoutSettings()
        ' Writes the window state to the same EntityForm settings that InitializeFormAppearance
        ' reads, so every entity form shares one stored layout.
        FormSettingHelper.StoreSettings(Me, Viewer.Database.KeyValueSettings.Instance.EntityForm, formWindowStateNormalInfo)
    End Sub

    Protected Friend Sub AssertIfNothing(ByVal obj As Object)
        If obj Is Nothing Then
            Throw New ArgumentNullException("obj")
        End If
    End Sub

    ''' <summary>
    ''' The new page is appended and the tags page is then removed and re-added, so the tags tab
    ''' always stays last; for example, adding "General" to [Tags] gives [General, Tags].
    ''' </summary>
    Protected Friend Function AddNewTabPage(ByVal name As String) As TabPage
        Dim tab As New TabPage(name)

        Dim DesiredClientSize As Size = TabMain.Size - New Size(SystemInformation.VerticalScrollBarWidth + SCROLLBAR_EXTRA_PADDING, SystemInformation.HorizontalScrollBarHeight + SCROLLBAR_EXTRA_PADDING)

        tab.Padding = New Padding(3)
        tab.UseVisualStyleBackColor = True
        tab.BackColor = SystemColors.Window

        TabMain.TabPages.Add(tab)
        TabMain.TabPages.Remove(TabMainTags)
        TabMain.TabPages.Add(TabMainTags)

        ' Tracked so that Dispose releases the page explicitly.
        tabPages.Add(tab)

        Return tab
    End Function

    Protected Friend Function AddTableLayoutPanel(ByVal tab As TabPage) As TableLayoutPanel
        ' Column widths split the available width about one third and two thirds between the first
        ' two columns, with a fixed 20-pixel column after them.
        Dim TableLayout As New TableLayoutPanelExtended
        TableLayout.ColumnCount = 2

        TableLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.39318!))
        TableLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 66.60682!))
        TableLayout.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 20.0!))

        TableLayout.Dock = DockStyle.Fill
        TableLayout.Location = New Point(3, 3)


        TableLayout.RowCount = 1

        ' Row styles are cleared so callers can add their own rows.
        TableLayout.RowStyles.Clear()

        ' AutoScroll lets the panel scroll when a derived form adds more rows than fit on the tab.
        TableLayout.AutoScroll = True

        tab.Controls.Add(TableLayout)

        tableLayoutPanels.Add(TableLayout)

        Return TableLayout
    End Function

    Private Sub FrmEntityBase_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing

        ' The prompt appears only for dirty entities and only when the user setting allows it;
        ' otherwise the form closes directly.
        If Entity.IsDirty And Settings.Viewer.Local.KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim formClosingHelper As New FormClosingHelper(Me) With {.AllowCancel = Not formForcedClosing}
            ' A failed save, such as an orphaned entity, cancels the close so the user does not
            ' lose the edits.
            AddHandler formClosingHelper.SaveChanges, Sub() If Not SaveEntity(sender, e) Then e.Cancel = True
            formClosingHelper.OnClosing(sender, e)
        End If

        ' Layout is stored only when the close goes ahead, so a cancelled close leaves the
        ' settings untouched.
        If Not e.Cancel Then
            StoreLayoutSettings()
        End If

    End Sub

    Private Sub FrmEntityBase_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SizeChanged
        ' Before Shown, these size changes come from the constructor itself and are neither
        ' recorded nor stored.
        If Me.formShown Then
            UpdateWindowStateNormalInfo()
            StoreLayoutSettings()
        End If
    End Sub

    Private Sub FrmEntityBase_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If FirstEditControl IsNot Nothing Then FirstEditControl.Focus()
        formShown = True
    End Sub

    ''' <summary>
    ''' Moves only refresh the in-memory Normal bounds; they reach the settings on the next size
    ''' change or on closing.
    ''' </summary>
    Private Sub FrmEntityBase_LocationChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.LocationChanged
        UpdateWindowStateNormalInfo()
    End Sub

    Private Sub UpdateWindowStateNormalInfo()
        ' Maximized or minimized bounds are ignored, so the stored restore size stays the last
        ' Normal one.
        If Me.WindowState = FormWindowState.Normal Then
            formWindowStateNormalInfo.Location = Me.Location
            formWindowStateNormalInfo.Size = Me.Size
        End If
    End Sub

    Public Shared Function GetOptimalFormSize(ByVal s As Screen) As Size


        ' Falls back to 743x453; for example, a 1024x768 screen matches neither case and keeps it.
        Dim optimalSize As New Size(743, 453)

        Select Case True
            ' Both dimensions must exceed the thresholds; for example, 1920x1080 gives 969x871,
            ' and so does 1100x800, which passes this first test.
            Case s.Bounds.Size.Width > 1064.8 And s.Bounds.Size.Height > 797.5
                optimalSize = New Size(969, 871)
        End Select

        Select Case True
            Case s.Bounds.Size.Width > 1214.4 And s.Bounds.Size.Height > 797.5
                optimalSize = New Size(969, 871)
        End Select

        Return optimalSize
    End Function

#End Region

End Class
End Namespace
