Partial Public Class PanDebug

    ''' <summary>
    ''' The manifest must not be Nothing, since its members are read directly; the three tabs are
    ''' filled only here, once.
    ''' </summary>
    Public Sub New(manifest As Domain.Manifest.IManifest)
        ' This call is required by the designer.
        InitializeComponent()
        _Manifest = manifest
        PrgManifest.SelectedObject = manifest
        PrgEntityDefinition.SelectedObject = manifest.EntityDefinition
        RtbManifestXml.Text = manifest.ManifestRawContents
    End Sub

    Private _Manifest As Domain.Manifest.IManifest
    Public ReadOnly Property Manifest() As Domain.Manifest.IManifest
        Get
            Return _Manifest
        End Get
    End Property
End Class
