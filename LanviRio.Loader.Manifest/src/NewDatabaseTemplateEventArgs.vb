Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest
Imports LanviRio.UI.Templates

''' <summary>
''' Carries the outcome of choosing a template for a new database between the raiser and its
''' handlers through settable properties. Cancel starts as True, so a handler that sets nothing
''' leaves the choice cancelled. ManifestTemplate and ManifestInfo start as Nothing, and
''' DatabaseType stays Nothing until someone sets it.
''' </summary>
Public Class NewDatabaseTemplateEventArgs
    Inherits EventArgs

    Private _Cancel As Boolean
    Private _DatabaseType As IDatabaseConnectionType
    Private _ManifestTemplate As IManifestTemplate
    Private _ManifestInfo As IManifestInfo

    Public Sub New()
        Cancel = True
        ManifestTemplate = Nothing
        ManifestInfo = Nothing
    End Sub

    Public Property Cancel As Boolean
        Get
            Return _Cancel
        End Get
        Set(value As Boolean)
            _Cancel = value
        End Set
    End Property

    Public Property DatabaseType As IDatabaseConnectionType
        Get
            Return _DatabaseType
        End Get
        Set(value As IDatabaseConnectionType)
            _DatabaseType = value
        End Set
    End Property

    Public Property ManifestTemplate As IManifestTemplate
        Get
            Return _ManifestTemplate
        End Get
        Set(value As IManifestTemplate)
            _ManifestTemplate = value
        End Set
    End Property

    Public Property ManifestInfo As IManifestInfo
        Get
            Return _ManifestInfo
        End Get
        Set(value As IManifestInfo)
            _ManifestInfo = value
        End Set
    End Property

End Class
