Imports LanviRio.Common.Helpers
Imports LanviRio.Domain.Dirty
Imports LanviRio.Domain.Entity
Imports System.ComponentModel
Imports LanviRio.Settings.Viewer.Local

''' <summary>
''' Abstract base for record editors. A derived form sets Entity, handles the protected Entity*
''' events to do the real work, and calls the OnAfterEntity* methods so that the title, status bar
''' and dirty flag are refreshed.
''' </summary>
Public MustInherit Class FrmBaseProperties

    ''' <summary>
    ''' Wires each toolbar button to the same private raiser that the keyboard shortcuts use, so a
    ''' click and its shortcut reach the derived form through one event.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization stuff after the InitializeComponent() call.
        Using g As Graphics = CreateGraphics()
            ImageScalingHelper.ScaleToolStrip(TlbMain, g)
            ImageScalingHelper.ScaleStatusStrip(StaMain, g)
        End Using

        ' Scales each top-level control's font first, then the form's own font.
        AdjustFonts()
        Font = FontSizePercentageHelper.AdjustFont(Font)

        AddHandler TlbMainNew.Click, AddressOf OnEntityNew
        AddHandler TlbMainClone.Click, AddressOf OnEntityClone
        AddHandler TlbMainSave.Click, AddressOf OnEntitySave
        AddHandler TlbMainSaveClose.Click, AddressOf OnEntitySaveAndClose
        AddHandler TlbMainDelete.Click, AddressOf OnEntityDelete
        AddHandler TlbMainRefresh.Click, AddressOf OnEntityRefresh
    End Sub

    ''' <summary>
    ''' Raised by toolbar clicks and shortcuts. The derived form subscribes to these to create,
    ''' copy, delete, save or reload the record.
    ''' </summary>
    Protected Event EntityNew(sender As Object, e As EventArgs)
    Protected Event EntityClone(sender As Object, e As EventArgs)
    Protected Event EntityDelete(sender As Object, e As EventArgs)
    Protected Event EntitySave(sender As Object, e As EventArgs)
    Protected Event EntitySaveAndClose(sender As Object, e As EventArgs)
    Protected Event EntityRefresh(sender As Object, e As EventArgs)

    ''' <summary>
    ''' Raised by the derived form through the OnAfterEntity* methods. Loaded and Saved are also
    ''' handled here to refresh the title, and Loaded to refresh the dirty flag.
    ''' </summary>
    Public Event AfterEntityLoaded(sender As Object, e As EventArgs)
    Public Event AfterEntitySaved(sender As Object, e As EventArgs)
    Public Event AfterEntityDeleted(sender As Object, e As EventArgs)


    ''' <summary>
    ''' Declared WithEvents so the entity's PropertyChanged, MarkedDirty and MarkedClean events
    ''' drive DirtyStateChanged. Assigning a new entity moves those handlers to it.
    ''' </summary>
    Private WithEvents _entity As StaticEntityBase
    Protected Property Entity As StaticEntityBase
        Get
            Return _entity
        End Get
        Set(value As StaticEntityBase)
            ' The value must not be Nothing, because UpdateFormAppearance reads its Id and
            ' Modified right away.
            _entity = value
            UpdateFormAppearance()
        End Set
    End Property


#Region " Toolbar "
    ''' <summary>
    ''' Each Allow flag both hides its toolbar button(s) and turns off the matching keyboard
    ''' shortcut in FrmEntity_KeyDown.
    ''' </summary>
    Private _allowNew As Boolean = True
    <Category("Appearance")>
    Public Property AllowNew As Boolean
        Get
            Return _allowNew
        End Get
        Set(value As Boolean)
            _allowNew = value
            UpdateToolbarState()
        End Set
    End Property


    Private _allowClone As Boolean = True
    <Category("Appearance")>
    Public Property AllowClone As Boolean
        Get
            Return _allowClone
        End Get
        Set(value As Boolean)
            _allowClone = value
            UpdateToolbarState()
        End Set
    End Property

    Private _allowDelete As Boolean = True
    <Category("Appearance")>
    Public Property AllowDelete As Boolean
        Get
            Return _allowDelete
        End Get
        Set(value As Boolean)
            _allowDelete = value
            UpdateToolbarState()
        End Set
    End Property

    Private _allowSave As Boolean = True
    <Category("Appearance")>
    Public Property AllowSave As Boolean
        Get
            Return _allowSave
        End Get
        Set(value As Boolean)
            _allowSave = value
            UpdateToolbarState()
        End Set
    End Property

    ''' <summary>
    ''' Passed to String.Format with {0} = EntityTypeName, {1} = GetEntityDisplayName() and {2} =
    ''' Entity.Id.
    ''' </summary>
    <Category("Appearance - Title")>
    <Localizable(True)>
    Public Property TitleString As String = My.Resources.LangResource.PropertiesOf012

    <Category("Appearance - Title")>
    <Localizable(True)>
    Public Property EntityTypeName As String = My.Resources.LangResource.Entity

    Private Sub OnEntityNew(sender As Object, e As EventArgs)
        RaiseEvent EntityNew(sender, e)
    End Sub

    Private Sub OnEntityClone(sender As Object, e As EventArgs)
        RaiseEvent EntityClone(sender, e)
    End Sub

    Private Sub OnEntityDelete(sender As Object, e As EventArgs)
        RaiseEvent EntityDelete(sender, e)
    End Sub

    Private Sub OnEntitySave(sender As Object, e As EventArgs)
        RaiseEvent EntitySave(sender, e)
    End Sub

    Private Sub OnEntitySaveAndClose(sender As Object, e As EventArgs)
        RaiseEvent EntitySaveAndClose(sender, e)
    End Sub

    Private Sub OnEntityRefresh(sender As Object, e As EventArgs)
        RaiseEvent EntityRefresh(sender, e)
    End Sub

    Protected Sub OnAfterEntityLoaded()
        RaiseEvent AfterEntityLoaded(Me, New EventArgs)
    End Sub

    Protected Sub OnAfterEntitySaved()
        RaiseEvent AfterEntitySaved(Me, New EventArgs)
    End Sub

    Protected Sub OnAfterEntityDeleted()
        RaiseEvent AfterEntityDeleted(Me, New EventArgs)
    End Sub

#End Region

    'Font Adjustment
    Protected Sub AdjustFonts()
        For Each ctrl As Control In Controls
            ctrl.Font = FontSizePercentageHelper.AdjustFont(ctrl.Font)
        Next
    End Sub

    Private Sub FrmEntity_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Order matters, because the later branches do not all test Shift. Ctrl+Shift+S must be
        ' checked before Ctrl+S, and Ctrl+Shift+N before Ctrl+N. With AllowClone False,
        ' Ctrl+Shift+N falls through to New. These shortcuts work because the designer sets
        ' KeyPreview.
        If AllowSave AndAlso e.Shift And e.Control And Not e.Alt And e.KeyCode = Keys.S Then
            OnEntitySaveAndClose(Me, New EventArgs)
        ElseIf AllowSave AndAlso Not e.Shift And e.Control And Not e.Alt And e.KeyCode = Keys.S Then
            OnEntitySave(Me, New EventArgs)
        ElseIf AllowClone AndAlso e.Control And Not e.Alt And e.Shift And e.KeyCode = Keys.N Then
            OnEntityClone(Me, New EventArgs)
        ElseIf AllowNew AndAlso e.Control And Not e.Alt And e.KeyCode = Keys.N Then
            OnEntityNew(Me, New EventArgs)
        ElseIf AllowDelete AndAlso e.Control And Not e.Alt And e.KeyCode = Keys.Delete Then
            OnEntityDelete(Me, New EventArgs)
        ElseIf e.KeyCode = Keys.F5 Then
            OnEntityRefresh(Me, New EventArgs)
        End If
    End Sub

    Private Sub UpdateToolbarState()
        TlbMainNew.Visible = AllowNew
        TlbMainClone.Visible = AllowClone
        TlbMainSave.Visible = AllowSave
        TlbMainSaveClose.Visible = AllowSave
        TlbMainDelete.Visible = AllowDelete
        TlbMainSep2.Visible = AllowNew OrElse AllowClone
        TlbMainSep1.Visible = TlbMainDelete.Visible

        ' Delete and Refresh are only enabled for records that already exist. This state is set
        ' when an Allow property changes and whenever the form's appearance is updated.
        If Entity IsNot Nothing Then
            TlbMainDelete.Enabled = Not Entity.IsNew()
            TlbMainRefresh.Enabled = Not Entity.IsNew()
        End If
    End Sub

    ''' <summary>
    ''' Also called directly by the Entity setter, so the title follows whichever entity is current.
    ''' </summary>
    Protected Sub UpdateFormAppearance() Handles Me.AfterEntitySaved, Me.AfterEntityLoaded
        Text = String.Format(TitleString, EntityTypeName, GetEntityDisplayName(), Entity.Id)
        ' A new record has no stored modification time, so its label is shown disabled.
        StaMainModified.Enabled = Not Entity.IsNew()
        StaMainModified.Text = Entity.Modified.ToString()
        UpdateToolbarState()
    End Sub

    Private Sub DirtyStateChanged() Handles Me.AfterEntityLoaded, _entity.PropertyChanged, _entity.MarkedDirty, _entity.MarkedClean
        ' The label's enabled state stands in for an unsaved-changes indicator.
        StaMainIsDirty.Enabled = _entity.IsDirty
    End Sub


    Private Sub FrmBaseProperties_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Asks for confirmation only when the record is dirty and the user setting allows it. The
        ' helper gets the form's save raiser and the closing args, so it can save or cancel the
        ' close.
        If Entity.IsDirty And KeyValueSettings.Instance.MainForm.ShowDirtyDataConfirmation Then
            Dim closing As New FormClosingHelper(Me)
            AddHandler closing.SaveChanges, AddressOf OnEntitySave
            closing.OnClosing(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Supplies the {1} part of the window title.
    ''' </summary>
    Protected MustOverride Function GetEntityDisplayName() As String

End Class
