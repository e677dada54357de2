Imports LanviRio.UI.Viewer.My.Resources
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Entity
Imports LanviRio.Settings.Viewer.Database

''' <summary>
''' Dockable pane that shows one entity's summary through a summary control built on the first load,
''' and keeps that control's splitter distances in KeyValueSettings: they are restored on Shown and
''' on the control's first layout, and saved by StoreLayoutSettings.
''' </summary>
Public Class PanSummary
    Inherits PanBase

    ''' <summary>Key to set and get item from cache</summary>
    Private Const CACHE_UI_ENTITY_SUMMARY_CONTROL As String = "UI_EntitySummaryControl"

    ''' <summary>
    ''' Whether the pane's caption offers the auto-hide (pin) button. DockPanelSuite 3.1.1's
    ''' DockContent has no such member; the theme in use (stubs/DockPanelTheme) draws captions
    ''' with a close button only, so False is what the pane shows.
    ''' </summary>
    Public Property AutoHideButtonVisible As Boolean = True

    ''' <summary>
    ''' Init PanSummary
    ''' </summary>
    Public Sub New(ByVal manifest As IManifest)

        ' SetStyle needed to prevent double repainting
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' These two styles make all painting happen in WM_PAINT into an off-screen buffer, and
        ' UpdateStyles applies them before the designer code runs.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.UpdateStyles()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        _Manifest = manifest
        ' Set after InitializeComponent because the designer assigns its own title, and
        ' LoadSummary later replaces it with the entity-specific title.
        Me.Text = LangResource.Summary
    End Sub

#Region "Properties"
    ''' <summary>The manifest associated with this assistant pane</summary>
    Public ReadOnly Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
    End Property
    ' backing store (top)
    Private _Manifest As IManifest

    ''' <summary>The entity displayed in the summary pane</summary>
    Public Property Entity() As DynamicEntityBase
        Get
            Return _Entity
        End Get
        Set(ByVal value As DynamicEntityBase)
            ' Setting the entity redraws nothing, so call RefreshSummary afterwards to show it or
            ' clear it.
            _Entity = value
        End Set
    End Property
    ' backing store (top)
    Private _Entity As DynamicEntityBase

#End Region

    ' control in panel for summary
    Private CntEntitySummaryControl As SummaryTab.BaseSummaryControl

#Region "Splitter Control"

    ''' <summary>
    ''' Get splitter width of summary control an store in settings
    ''' </summary>
    Public Sub StoreLayoutSettings()
        ' Saved only while the pane is visible and a summary control exists, so a pane the user
        ' has closed keeps the distances stored earlier.
        If KeyValueSettings.Instance.SummaryPane.Visible Then
            If CntEntitySummaryControl IsNot Nothing Then
                KeyValueSettings.Instance.SummaryPane.TabSplittersDistance = CntEntitySummaryControl.GetSplitterSizes().ToList()
            End If
        End If
    End Sub

#End Region

#Region "Load Summary"

    ''' <summary>
    ''' Show or hide summary based on visibility state
    ''' </summary>
    Public Sub RefreshSummary()
        ' hide or show summary
        If Entity Is Nothing Then
            ' A Nothing entity empties the existing control instead of removing it, so the control
            ' and its layout stay for the next entity.
            ClearSummary()
        Else
            LoadSummary(Entity)
        End If
    End Sub

    ''' <summary>
    ''' Shows the summary for the given entity
    ''' </summary>
    Private Sub LoadSummary(ByVal ent As DynamicEntityBase)
        If ent Is Nothing Then Exit Sub

        ' set tab title
        Me.Text = String.Format(LangResource.SummaryOf01, Manifest.EntityDefinition.Name, ent.ToDisplayString)

        ' load entity
        LoadSummaryEntity(ent)
    End Sub

    Private Sub LoadSummaryEntity(ByVal ent As DynamicEntityBase)
        Me.SuspendLayout()

        ' initialize tab if required
        If CntEntitySummaryControl Is Nothing Then

            ' The control is created once, from the first entity's type, and later entities of any
            ' type are loaded into this same instance.
            CntEntitySummaryControl = GetSummaryControl(ent)

            CntEntitySummaryControl.Dock = DockStyle.Fill
            Me.Controls.Add(CntEntitySummaryControl)
            ' Restores the stored splitter distances when the control first lays out inside the
            ' pane.
            AddHandler CntEntitySummaryControl.Layout, AddressOf CntEntitySummaryControl_Layout
        End If

        ' Loading between SuspendLayout and ResumeLayout lets the add, the docking and the load
        ' settle in one layout pass.
        CntEntitySummaryControl.LoadSummary(ent)
        Me.ResumeLayout()

        CntEntitySummaryControl.FirstShown()

    End Sub

    Public Sub ClearSummary()
        If CntEntitySummaryControl IsNot Nothing Then
            ' Does nothing before the first entity has been loaded, because the control does not
            ' exist yet.
            CntEntitySummaryControl.ClearSummary()
        End If
    End Sub

    ''' <summary>
    ''' Resolves the control type once per entity type and caches it in the manifest's
    ''' DynamicObjectCache, but still creates a new instance on each call. For example, an entity of
    ''' class Customer uses the key UI_EntitySummaryControl_Customer. CreateInstance needs a public
    ''' parameterless constructor, and the cast fails if the type is not a BaseSummaryControl.
    ''' </summary>
    Private Function GetSummaryControl(ByVal ent As EntityBase) As SummaryTab.BaseSummaryControl
        ' table definition for an entity 
        Dim EntityTableType As Type

        ' create unique control name or cache id 
        Dim objName As String = String.Format("{0}_{1}", CACHE_UI_ENTITY_SUMMARY_CONTROL, ent.GetType().Name)

        ' try to get cached column from cache
        If Manifest.DynamicObjectCache.ContainsKey(objName) Then
            EntityTableType = CType(Manifest.DynamicObjectCache(objName), Type)
        Else
            Dim loader As New SummaryTab.SummaryControlLoader(Manifest, ent.GetType())
            EntityTableType = loader.GetEntitySummaryTabControlType()

            ' Save in cache
            Manifest.DynamicObjectCache.Add(objName, EntityTableType)
        End If

        ' create control
        Dim EntitySummaryControl As SummaryTab.BaseSummaryControl = CType(Activator.CreateInstance(EntityTableType), SummaryTab.BaseSummaryControl)

        ' add manifest
        EntitySummaryControl.Manifest = Manifest
        Return EntitySummaryControl
    End Function

    ''' <summary>
    ''' The first time the form is shown, set all splitter to the last position in settings
    ''' </summary>
    ''' <param name="sender">Caller of this method</param>
    ''' <param name="e">Eventdata</param>
    Private Sub PanSummary_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If CntEntitySummaryControl IsNot Nothing Then
            ' Restores the stored distances each time the pane is shown, but only after an entity
            ' has been loaded, since before that there is no control.
            CntEntitySummaryControl.SetSplitterSizes(KeyValueSettings.Instance.SummaryPane.TabSplittersDistance)
        End If
    End Sub

    Private Sub PanSummary_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' A user close only hides the pane and records it as not visible, while other close
        ' reasons, such as application exit, close it normally.
        If e.CloseReason = CloseReason.UserClosing Then
            ' if user closing, hide and exit
            KeyValueSettings.Instance.SummaryPane.Visible = False
            e.Cancel = True
            Me.Hide()
            Return
        End If
    End Sub

    ''' <summary>
    ''' True until the control's first Layout event has applied the stored splitter distances.
    ''' </summary>
    Private firstPaintSummaryControl As Boolean = True
    ''' <summary>
    ''' Setting selectors to designated point
    ''' </summary>
    ''' <remarks>Must be called AFTER control is loaded and painted.</remarks>
    Private Sub CntEntitySummaryControl_Layout()
        ' Layout fires many times, for example on every resize, so the settings are applied only
        ' once to keep later splitter moves by the user from being reset.
        If firstPaintSummaryControl Then
            ' Set selectors to designated point
            CntEntitySummaryControl.SetSplitterSizes(KeyValueSettings.Instance.SummaryPane.TabSplittersDistance)
            firstPaintSummaryControl = False
        End If
    End Sub

#End Region

End Class
