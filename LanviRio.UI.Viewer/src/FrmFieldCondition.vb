Imports LanviRio.Common       ' LanviRio - Build
Imports LanviRio.Domain.Conditions            ' LanviRio - Domain
Imports LanviRio.Domain.Conditions.Properties
Imports LanviRio.Domain.Manifest

Public Class FrmFieldCondition
    Inherits FrmBaseCondition

#Region "Declaration"

    ''' <summary>
    ''' It is used by the online help button, which this form shows.
    ''' </summary>
    Private ReadOnly FormHelp As New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)

    ''' <summary>
    ''' This fails with NotImplementedException unless the condition's EntityProperty is a
    ''' FieldProperty, before anything is assigned. Manifest is set before Condition because the
    ''' setter loads, and LoadFieldProperty throws without a manifest.
    ''' </summary>
    Public Sub New(ByVal manifest As IManifest, ByVal condition As Condition)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        If TypeOf (condition.EntityProperty) Is FieldProperty = False Then
            Throw New NotImplementedException("Wrong EntityProperty type")
        End If

        ' Add any initialization after the InitializeComponent() call.
        Me._Manifest = manifest
        Me.Condition = condition
    End Sub


    Private _Manifest As IManifest
    Public ReadOnly Property Manifest() As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Private WithEvents _condition As Condition
    Public Property Condition() As Condition
        Get
            Return Me._condition
        End Get
        Private Set(ByVal value As Condition)
            ' The condition and its field property are kept together. Assigning _fieldProperty
            ' moves the MarkedDirty handler to the new property.
            Me._condition = value
            Me._fieldProperty = Me._condition.EntityProperty
            Me.LoadFieldProperty()
        End Set
    End Property

#End Region

#Region "Properties"

    Private WithEvents _fieldProperty As FieldProperty

    Public ReadOnly Property FieldProperty() As FieldProperty
        Get
            Return Me._fieldProperty
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' The editor gets the manifest and the field property before it loads. A Nothing field
    ''' property leaves the editor unchanged.
    ''' </summary>
    Public Sub LoadFieldProperty()
        If Me.Manifest Is Nothing Then Throw New ArgumentException("Manifest is nothing")
        If Me.FieldProperty Is Nothing = False Then
            Me.CntConditionEditor.Manifest = Me.Manifest
            Me.CntConditionEditor.FieldProperty = Me.FieldProperty
            Me.CntConditionEditor.LoadFieldProperty()

            ' This marks properties that were already dirty, since the handler only sees later
            ' MarkedDirty events.
            If Me.FieldProperty.IsDirty Then Me.SetDirtyState()
        End If
    End Sub

    ''' <summary>
    ''' This is called through the base form's Click handler for the help button.
    ''' </summary>
    Protected Overrides Sub OnOnlineHelpButtonClick()
        FormHelp.LaunchHelpPrompt()
    End Sub

    Private Sub _fieldProperty_MarkedDirty(ByVal sender As Object, ByVal e As System.EventArgs) Handles _fieldProperty.MarkedDirty
        Me.SetDirtyState()
    End Sub

    Private Sub SetDirtyState()
        Me.StaMainIsDirty.Enabled = True
    End Sub

    Private Sub ConditionNew(ByVal sender As Object, ByVal e As System.EventArgs) Handles TlbMainNew.Click
        ' The current condition is reported before it is replaced. The new condition gets an empty
        ' FieldProperty so the setter's FieldProperty assignment holds.
        Me.OnSaveCondition()

        Dim newCondition As New Condition
        Dim conFieldProperty As New FieldProperty
        newCondition.EntityProperty = conFieldProperty

        Me.StaMainIsDirty.Enabled = False
        Me.Condition = newCondition
    End Sub

    Protected Overrides Sub OnSaveCondition()
        ' This is raised on every close as well as before each New.
        RaiseEvent SaveCondition(Me, New ConditionEventsArgs(Me.Condition))
    End Sub

#End Region

#Region "Events"

    Public Delegate Sub SaveConditionEventHandler(ByVal sender As Object, ByVal e As Domain.Conditions.ConditionEventsArgs)
    Public Event SaveCondition As SaveConditionEventHandler

#End Region


End Class
