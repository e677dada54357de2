Imports LanviRio.Domain

''' <summary>
''' Stores the identity, scheme versions, raw manifest text and database connection shared by every
''' manifest, all fixed at construction and exposed read-only. SchemeVersion comes from the manifest
''' itself, while SchemeVersionRequiredByApp is always set from CONST_SCHEME_VERSION_APPLICATION, so
''' callers can compare the two.
''' </summary>
Public Class EntityManifestBase
    Implements Domain.Manifest.IManifestBase

    Public Const CONST_SCHEME_VERSION_APPLICATION As Integer = 11

    Private _Id As Guid
    Private _SchemeVersionRequiredByApp As Integer
    Private _SchemeVersion As Integer
    Private _DatabaseConnection As IDatabaseConnection
    Private _ManifestRawContents As String

    Public Sub New(id As Guid, schemeVersionManifest As Integer, manifestRawContents As String, connectionInfo As IDatabaseConnection)
        _Id = id
        _DatabaseConnection = connectionInfo
        _SchemeVersion = schemeVersionManifest
        _ManifestRawContents = manifestRawContents
        ' Never taken from the arguments; every instance reports the same required version
        ' regardless of what the manifest declares.
        _SchemeVersionRequiredByApp = CONST_SCHEME_VERSION_APPLICATION
    End Sub

    Public ReadOnly Property Id As Guid Implements Domain.Manifest.IManifestBase.Id
        Get
            Return _Id
        End Get
    End Property

    Public ReadOnly Property SchemeVersionRequiredByApp As Integer Implements Domain.Manifest.IManifestBase.SchemeVersionRequiredByApp
        Get
            Return _SchemeVersionRequiredByApp
        End Get
    End Property

    Public ReadOnly Property SchemeVersion As Integer Implements Domain.Manifest.IManifestBase.SchemeVersion
        Get
            Return _SchemeVersion
        End Get
    End Property

    Public ReadOnly Property DatabaseConnection As IDatabaseConnection Implements Domain.Manifest.IManifestBase.DatabaseConnection
        Get
            Return _DatabaseConnection
        End Get
    End Property

    Public ReadOnly Property ManifestRawContents As String Implements Domain.Manifest.IManifestBase.ManifestRawContents
        Get
            Return _ManifestRawContents
        End Get
    End Property

End Class
