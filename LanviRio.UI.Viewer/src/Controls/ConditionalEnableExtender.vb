Imports System.ComponentModel

Namespace Controls
''' <summary>
''' Gives components three design-time flags. LoadLayout then enables or disables each flagged
''' component from the three state properties that the host sets.
''' </summary>
<ProvideProperty("IsEntityActiveDocumentRequired", GetType(Component))> _
<ProvideProperty("IsManifestRequired", GetType(Component))> _
<ProvideProperty("IsActiveDocumentWithSelectionRequired", GetType(Component))> _
Public Class ConditionalEnableExtender
    Inherits Component
    Implements IExtenderProvider

    ''' <summary>
    ''' Maps each component to its flag set. An entry is created by any getter or setter call, and
    ''' LoadLayout acts only on components that have an entry.
    ''' </summary>
    Private ReadOnly props As New Hashtable()

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Adding itself to the container sites the extender there, and the container disposes it along
    ''' with its other components.
    ''' </summary>
    Public Sub New(ByVal parent As IContainer)
        Me.New()
        parent.Add(Me)
    End Sub

    <Description("If set to true the control will be disabled when the active document is not an entity panel"), _
 Category("Appearance"), _
 Browsable(True)> _
    Public Function GetIsActiveDocumentWithSelectionRequired(ByVal p As Component) As Boolean
        ' Even reading a flag creates a default entry, which puts the component under LoadLayout's
        ' control.
        Return EnsurePropertiesExists(p).IsActiveDocumentWithSelectionRequired
    End Function

    Public Sub SetIsActiveDocumentWithSelectionRequired(ByVal p As Component, ByVal value As Boolean)
        EnsurePropertiesExists(p).IsActiveDocumentWithSelectionRequired = value
    End Sub

    <Description("If set to true the control will be disabled when the active document is not an entity panel"), _
 Category("Appearance"), _
 Browsable(True)> _
    Public Function GetIsEntityActiveDocumentRequired(ByVal p As Component) As Boolean
        Return EnsurePropertiesExists(p).IsEntityActiveDocumentRequired
    End Function

    Public Sub SetIsEntityActiveDocumentRequired(ByVal p As Component, ByVal value As Boolean)
        EnsurePropertiesExists(p).IsEntityActiveDocumentRequired = value
    End Sub

    <Description("If set to true the control will be disabled when no manifest is open"), _
Category("Appearance"), _
Browsable(True)> _
    Public Function GetIsManifestRequired(ByVal p As Component) As Boolean
        Return EnsurePropertiesExists(p).IsManifestRequired
    End Function

    Public Sub SetIsManifestRequired(ByVal p As Component, ByVal value As Boolean)
        EnsurePropertiesExists(p).IsManifestRequired = value
    End Sub

    ''' <summary>
    ''' All flags start False, so a component with an entry but no flags set is always enabled by
    ''' LoadLayout.
    ''' </summary>
    Private Class ConditionalEnableExtenderProperties
        Public IsActiveDocumentWithSelectionRequired As Boolean = False
        Public IsEntityActiveDocumentRequired As Boolean = False
        Public IsManifestRequired As Boolean = False
    End Class

    ''' <summary>
    ''' The three state properties are plain stored values. Changing them has no effect until
    ''' LoadLayout runs again.
    ''' </summary>
    Private _ActiveDocumentHasSelection As Boolean
    Public Property ActiveDocumentHasSelection() As Boolean
        Get
            Return _ActiveDocumentHasSelection
        End Get
        Set(ByVal value As Boolean)
            _ActiveDocumentHasSelection = value
        End Set
    End Property
    Private _ActiveDocumentIsEntity As Boolean
    Public Property ActiveDocumentIsEntity() As Boolean
        Get
            Return _ActiveDocumentIsEntity
        End Get
        Set(ByVal value As Boolean)
            _ActiveDocumentIsEntity = value
        End Set
    End Property
    Private _ManifestIsOpen As Boolean
    Public Property ManifestIsOpen() As Boolean
        Get
            Return _ManifestIsOpen
        End Get
        Set(ByVal value As Boolean)
            _ManifestIsOpen = value
        End Set
    End Property

    ''' <summary>
    ''' Any Component qualifies, so the designer offers the three properties on every component.
    ''' </summary>
    Private Function CanExtend(ByVal o As Object) As Boolean Implements IExtenderProvider.CanExtend
        Return TypeOf o Is Component
    End Function

    Private Function EnsurePropertiesExists(ByVal key As Object) As ConditionalEnableExtenderProperties
        Dim o As ConditionalEnableExtenderProperties = DirectCast(props(key), ConditionalEnableExtenderProperties)
        If o Is Nothing Then
            o = New ConditionalEnableExtenderProperties()
            props(key) = o
        End If
        Return o
    End Function

    ''' <summary>
    ''' Call this after updating the state properties. Each component starts enabled, and each
    ''' required condition can only switch it off. For example, with IsManifestRequired and
    ''' IsEntityActiveDocumentRequired set, ManifestIsOpen True and ActiveDocumentIsEntity False,
    ''' the component ends up disabled.
    ''' </summary>
    Public Sub LoadLayout()
        Dim CanEnable As Boolean
        ' EnsurePropertiesExists inside the loop only finds entries that already exist, so the
        ' Hashtable is not modified during enumeration.
        For Each c As Component In props.Keys
            CanEnable = True

            'check manifest requirement
            If EnsurePropertiesExists(c).IsManifestRequired Then
                CanEnable = ManifestIsOpen
            End If

            'check entity active doc requirement
            If EnsurePropertiesExists(c).IsEntityActiveDocumentRequired And CanEnable Then
                CanEnable = ActiveDocumentIsEntity
            End If

            'check active doc with selection requirement
            If EnsurePropertiesExists(c).IsActiveDocumentWithSelectionRequired And CanEnable Then
                CanEnable = ActiveDocumentHasSelection
            End If

            ' Components that are neither a Control nor a ToolStripItem get a result computed for
            ' them, but their state is left unchanged.
            If TypeOf c Is Control Then
                DirectCast(c, Control).Enabled = CanEnable
            ElseIf TypeOf c Is ToolStripItem Then
                DirectCast(c, ToolStripItem).Enabled = CanEnable
            End If
        Next
    End Sub
End Class
End Namespace
