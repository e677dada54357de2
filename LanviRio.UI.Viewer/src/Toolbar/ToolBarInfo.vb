Imports LanviRio.UI.Viewer.Controls

Namespace Toolbar
    ''' <summary>
    ''' Holds the three references given at construction and exposes them read-only; nothing in the
    ''' class replaces them afterwards, so each instance stays tied to one toolbar.
    ''' </summary>
    Public Class ToolBarInfo
        Private _ParentToolStrip As ToolStrip
        Private _Manifest As Domain.Manifest.IManifest
        Private _RequiredControl As ConditionalEnableExtender


        ''' <summary>
        ''' Stores the arguments as given, with no checks, so a Nothing argument is kept and
        ''' returned by the matching property.
        ''' </summary>
        Public Sub New(ByVal parentToolStrip As ToolStrip, ByVal manifest As Domain.Manifest.IManifest, ByVal requiredControl As ConditionalEnableExtender)

            _ParentToolStrip = parentToolStrip
            _Manifest = manifest
            _RequiredControl = requiredControl
        End Sub
        Public ReadOnly Property ParentToolStrip() As ToolStrip
            Get
                Return _ParentToolStrip
            End Get
        End Property


        Public ReadOnly Property Manifest() As Domain.Manifest.IManifest
            Get
                Return _Manifest
            End Get
        End Property

        Public ReadOnly Property RequiredControl() As ConditionalEnableExtender
            Get
                Return _RequiredControl
            End Get

        End Property

    End Class
End Namespace
