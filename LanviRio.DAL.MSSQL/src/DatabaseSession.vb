Imports LanviRio.Domain.Manifest

''' <summary>
''' Only stores the manifest given at construction; OpenSession and CloseSession do no work, so they
''' may be called in any order or repeatedly.
''' </summary>
Public Class DatabaseSession
    Implements LanviRio.Domain.IDatabaseSession

    Public Sub New(manifest As IManifest)
        _Manifest = manifest
    End Sub

    Public ReadOnly Property Manifest As IManifest Implements Domain.IDatabaseSession.Manifest

    Public Sub OpenSession() Implements Domain.IDatabaseSession.OpenSession
    End Sub

    Public Sub CloseSession() Implements Domain.IDatabaseSession.CloseSession
    End Sub

End Class
