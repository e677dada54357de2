Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Controls
''' <summary>
''' Exposes IsManifestRequired and IsExcluded as extender properties, so the designer shows them on
''' every extended component and stores them through the Get/Set pairs below.
''' </summary>
<ProvideProperty("IsManifestRequired", GetType(Component)), ProvideProperty("IsExcluded", GetType(Component))>
Public Class ConditionalEnableExtender
    Inherits Component
    Implements System.ComponentModel.IExtenderProvider

    ''' <summary>
    ''' Maps each component whose properties were ever read or written to its settings. LoadLayout
    ''' walks only these keys, so a component never touched here is never enabled or disabled by it.
    ''' </summary>
    Private ReadOnly props As Hashtable = New Hashtable
    Private Class ConditionalEnableExtenderProperties
        Public Excluded As Boolean = False
        Public IsManifestRequired As Boolean = False
    End Class

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Adding itself to the container ties this component's disposal to that container.
    ''' </summary>
    Public Sub New(ByVal parent As System.ComponentModel.IContainer)
        Me.New()
        parent.Add(Me)
    End Sub

#Region "Property Provider"

    ' Implementations of ambient property provider.
    <Description("If set to true the control will be disabled when no manifest is open"), Browsable(True), Category("Appearance")>
    Public Function GetIsManifestRequired(ByVal p As Component) As Boolean
        Return EnsurePropertiesExists(p).IsManifestRequired
    End Function
    Public Sub SetIsManifestRequired(ByVal p As Component, ByVal value As Boolean)
        EnsurePropertiesExists(p).IsManifestRequired = value
    End Sub

    <Description("If set to true the control should not be included"), Browsable(True), Category("Appearance")>
    Public Function GetIsExcluded(ByVal p As Component) As Boolean
        Return EnsurePropertiesExists(p).Excluded
    End Function

    Public Sub SetIsExcluded(ByVal p As Component, ByVal value As Boolean)
        ' Ensure properties are created.
        EnsurePropertiesExists(p).Excluded = value

    End Sub

    ''' <summary>
    ''' Only LoadLayout reads this flag, so changing it has no visible effect until LoadLayout is
    ''' called again.
    ''' </summary>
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
    ''' Every Component is accepted, so menu and toolbar items get both properties as well as
    ''' controls.
    ''' </summary>
    Private Function CanExtend(ByVal o As Object) As Boolean Implements System.ComponentModel.IExtenderProvider.CanExtend
        If TypeOf (o) Is Component Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Creates default settings (not excluded, no manifest required) on the first lookup, so even a
    ''' plain getter call adds the component to props.
    ''' </summary>
    Private Function EnsurePropertiesExists(ByVal key As Object) As ConditionalEnableExtenderProperties
        Dim result As ConditionalEnableExtenderProperties = DirectCast(props(key), ConditionalEnableExtenderProperties)
        If result Is Nothing Then
            result = New ConditionalEnableExtenderProperties()
            props(key) = result
        End If

        Return result
    End Function


#End Region

    Public Sub LoadLayout()
        For Each component As Component In props.Keys
            ' Excluded components are skipped and keep whatever Enabled state they already had.
            If Not EnsurePropertiesExists(component).Excluded Then
                Dim enabled As Boolean = True
                ' A component that does not require a manifest always ends up enabled. One that
                ' does follows ManifestIsOpen, so False disables it.
                If EnsurePropertiesExists(component).IsManifestRequired = True Then
                    enabled = ManifestIsOpen
                End If
                ' Components that are neither a Control nor a ToolStripItem stay in props but are
                ' left unchanged.
                If TypeOf component Is Control Then
                    DirectCast(component, Control).Enabled = enabled
                ElseIf TypeOf component Is ToolStripItem Then
                    DirectCast(component, ToolStripItem).Enabled = enabled
                ElseIf TypeOf component Is UserControl Then
                    DirectCast(component, UserControl).Enabled = enabled
                End If
            End If
        Next
    End Sub
End Class
End Namespace
