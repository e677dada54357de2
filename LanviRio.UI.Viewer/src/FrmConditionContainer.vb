Imports LanviRio.Common       ' LanviRio - Build
Imports LanviRio.Domain.Conditions            ' LanviRio - Domain
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Manifest

Public Class FrmConditionContainer
    Inherits FrmBaseCondition

#Region "Declaration"

    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)

    ''' <summary>
    ''' Manifest is assigned before ConditionContainer because the setter loads at once, and
    ''' LoadConditionContainer throws when Manifest is Nothing. In read-only mode the toolbar and
    ''' status bar are hidden, but the base form's keyboard shortcuts still work.
    ''' </summary>
    Public Sub New(ByVal manifest As IManifest, ByVal conditionContainer As ConditionContainer, ByVal isReadOnly As Boolean)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me._Manifest = manifest
        Me.ConditionContainer = conditionContainer
        Me._IsReadOnly = isReadOnly
        Me.TlbMain.Visible = Not isReadOnly
        Me.StaMain.Visible = Not isReadOnly
        Me.CntConditionManager.ConditionsReadOnly = isReadOnly
        ' The help button is hidden here, whatever the base designer sets.
        Me.TlbMainOnlineHelp.Visible = False
        
    End Sub

    Private _Manifest As IManifest
    Public ReadOnly Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Private _IsReadOnly As Boolean
    Public ReadOnly Property IsReadOnly() As Boolean
        Get
            Return _IsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' WithEvents moves the MarkedDirty handler to whichever container is assigned and drops it
    ''' from the previous one.
    ''' </summary>
    Private WithEvents _conditionContainer As ConditionContainer
    Public Property ConditionContainer() As ConditionContainer
        Get
            Return Me._conditionContainer
        End Get
        Set(ByVal value As ConditionContainer)
            Me._conditionContainer = value
            ' Assigning a container loads it into the manager immediately.
            Me.LoadConditionContainer()
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' The manager gets the manifest and the container before it is asked to load. A Nothing
    ''' container leaves the manager as it was.
    ''' </summary>
    Public Sub LoadConditionContainer()
        If Me.Manifest Is Nothing Then Throw New ArgumentException("Manifest is nothing")
        If Me.ConditionContainer Is Nothing = False Then
            Me.CntConditionManager.Manifest = Me.Manifest
            Me.CntConditionManager.ConditionContainer = Me.ConditionContainer
            Me.CntConditionManager.LoadConditionContainer()

            ' This marks containers that were already dirty, since the handler only sees
            ' MarkedDirty events raised after assignment.
            If Me.ConditionContainer.IsDirty Then Me.SetDirtyState()
        End If
    End Sub

    Private Sub ConditionContainerMarkedDirty(ByVal sender As Object, ByVal e As EventArgs) Handles _conditionContainer.MarkedDirty
        Me.SetDirtyState()
    End Sub

    Private Sub SetDirtyState()
        ' ConditionNew disables the indicator again before the container is replaced.
        Me.StaMainIsDirty.Enabled = True
    End Sub

    Private Sub ConditionNew(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ButtonNewClick
        ' The current container is reported first and then replaced with an empty one. In
        ' read-only mode nothing happens.
        If Me.IsReadOnly = False Then
            Me.OnSaveCondition()

            Dim newConditionContainer As New ConditionContainer

            Me.StaMainIsDirty.Enabled = False
            Me.ConditionContainer = newConditionContainer
            Me.LoadConditionContainer()
        End If
    End Sub

    Protected Overrides Sub OnSaveCondition()
        ' This is raised on every close, read-only or not, and before each New.
        RaiseEvent SaveCondition(Me, New ConditionContainerEventsArgs(Me.ConditionContainer))
    End Sub

#End Region

#Region "Events"

    Public Delegate Sub SaveConditionEventHandler(ByVal sender As Object, ByVal e As Domain.Conditions.ConditionContainerEventsArgs)
    Public Event SaveCondition As SaveConditionEventHandler

#End Region


End Class
