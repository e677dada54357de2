#Region " Imports "

Imports LanviRio.Common
Imports LanviRio.Common.Language
Imports LanviRio.Domain.Manifest
Imports LanviRio.Domain.Conditions
Imports LanviRio.Domain.Conditions.Properties

#End Region

Partial Public Class FrmTagCondition
    Inherits FrmBaseCondition

    ''' <summary>
    ''' Help helper tied to this form for the Viewer application; the online help button override
    ''' below uses it, and the designer turns that button on.
    ''' </summary>
    Private ReadOnly FormHelp As FormHelpHelper = New FormHelpHelper(Me, FormHelpHelper.ApplicationId.Viewer)

#Region " SaveCondition EventHandler "

    ''' <summary>
    ''' Raised with the condition currently being edited, both when the base form asks to save and
    ''' just before a new condition replaces the current one, so a listener can store it.
    ''' </summary>
    Public Event SaveCondition(ByVal sender As Object, ByVal e As ConditionEventsArgs)

#End Region


#Region " Constructors "

    ''' <summary>
    ''' Constructor, creates a new form, using a manifest
    ''' and a condition
    ''' </summary>
    ''' <param name="manifest">The manifest to work with, for getting
    ''' a hierarchical list of all fields</param>
    ''' <param name="condition">The condition we want to be editing, this
    ''' condition can be a new one (passing an empty condition) or an
    ''' existing one.</param>
    Public Sub New(ByVal manifest As IManifest, ByVal condition As Condition)
        ' InitializeComponent must run before the Condition assignment below, because the
        ' Condition setter passes data to CntConditionEditor, which the designer code creates.
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Test on property type
        Dim checkedTagProperty As TagProperty = _
            TryCast(condition.EntityProperty, TagProperty)
        'Check result
        If checkedTagProperty Is Nothing Then
            'Hmm, someone implemented a new IProperty class? 
            Throw New NotImplementedException("Wrong EntityProperty type")
        End If

        'Add any initialization after the InitializeComponent() call.
        _Manifest = manifest
        ' _Manifest has to be set before this line: the setter calls LoadTagProperty, which throws
        ' ArgumentException when Manifest is Nothing.
        Me.Condition = condition
    End Sub

#End Region

#Region " Manifest Property "

    ''' <summary>
    ''' Set only in the constructor; nothing else in this class writes it.
    ''' </summary>
    Private _Manifest As IManifest

    ''' <summary>
    ''' The manifest to work with, for creating
    ''' item lists
    ''' </summary>
    ''' <value></value>
    ''' <remarks>Readonly</remarks>
    Public ReadOnly Property Manifest() As IManifest
        Get
            Return Me._Manifest
        End Get
    End Property

#End Region

#Region " Condition Property "

    Private WithEvents _condition As Condition

    Public Property Condition() As Condition
        Get
            Return Me._condition
        End Get
        Private Set(ByVal value As Condition)
            Me._condition = value
            ' The constructor's TryCast check and ConditionNew both make sure EntityProperty is a
            ' TagProperty here. Assigning the WithEvents field also moves the MarkedDirty handler
            ' from the old property to the new one.
            Me._tagProperty = _
                DirectCast(Me._condition.EntityProperty, TagProperty)
            Me.LoadTagProperty()
        End Set
    End Property

#End Region

#Region " TagProperty Property "

    ''' <summary>
    ''' Declared WithEvents so that _fieldProperty_MarkedDirty always listens to whichever property
    ''' is current.
    ''' </summary>
    Private WithEvents _tagProperty As TagProperty

    Public ReadOnly Property TagProperty() As TagProperty
        Get
            Return Me._tagProperty
        End Get
    End Property

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Load the tagContainer we will be editing
    ''' </summary>
    Public Sub LoadTagProperty()
        'Check the manifest
        If Me.Manifest Is Nothing Then
            ' Checked before anything else. When TagProperty is Nothing, the method does nothing
            ' further.
            Throw New ArgumentException("Manifest is nothing")
        End If
        ' The editor needs Manifest and TagProperty set before its own LoadTagProperty call. A
        ' property that is already dirty is flagged here, because MarkedDirty only reports later
        ' changes.
        If Not Me.TagProperty Is Nothing Then
            'Set the manifest
            Me.CntConditionEditor.Manifest = Me.Manifest
            'Set the tagName
            Me.CntConditionEditor.TagProperty = Me.TagProperty
            'Load the properties
            Me.CntConditionEditor.LoadTagProperty()

            'If there are retrieval dirty settings...
            If Me.TagProperty.IsDirty Then
                'flag me as dirty!
                Me.SetDirtyState()
            End If
        End If
    End Sub

#End Region


#Region " FrmBaseCondition Overrides "

    ''' <summary>
    ''' The base form calls this when its online help button is clicked.
    ''' </summary>
    Protected Overrides Sub OnOnlineHelpButtonClick()
        Me.FormHelp.LaunchHelpPrompt()
    End Sub

#Region " Dirty Handling "

    Private Sub _fieldProperty_MarkedDirty(ByVal sender As Object, _
    ByVal e As EventArgs) Handles _tagProperty.MarkedDirty

        Me.SetDirtyState()
    End Sub

    ''' <summary>
    ''' Dirty state is shown only by enabling StaMainIsDirty; ConditionNew disables it again.
    ''' </summary>
    Private Sub SetDirtyState()
        'Set StaMainIsDirty status to True
        Me.StaMainIsDirty.Enabled = True
    End Sub

#End Region

#Region " ButtonNewClick Event Handler "

    ''' <summary>
    ''' The current condition goes out through SaveCondition first. A fresh Condition with an empty
    ''' TagProperty then replaces it, and the setter reloads the editor and rewires dirty tracking.
    ''' </summary>
    Private Sub ConditionNew(ByVal sender As Object, _
    ByVal e As EventArgs) Handles Me.ButtonNewClick

        'First save settings
        Me.OnSaveCondition()

        'The child form ( this one  ) is actually calling for a new 
        'condition so create it
        Dim newCondition As Condition = New Condition()

        'Create a new tagProperty
        Dim newTagProperty As TagProperty = _
            New TagProperty()
        'Assign the tagProperty to the condition
        newCondition.EntityProperty = newTagProperty
        'Set the condition
        Me.StaMainIsDirty.Enabled = False
        Me.Condition = newCondition
    End Sub

#End Region

#Region " SaveCondition Event Handler "

    ''' <summary>
    ''' Used both by the base form's save and by ConditionNew; the event args wrap whatever
    ''' Condition is current at that moment.
    ''' </summary>
    Protected Overrides Sub OnSaveCondition()
        'Fire the event
        RaiseEvent SaveCondition(Me, _
            New ConditionEventsArgs(Me.Condition))
    End Sub

#End Region

#End Region

End Class
