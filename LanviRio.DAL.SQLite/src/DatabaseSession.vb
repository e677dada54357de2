Imports System.Data.Common
Imports System.Data.SQLite
Imports LanviRio.Domain
Imports LanviRio.Domain.Manifest

''' <summary>
''' Keeps one open connection per manifest in the manifest's DynamicObjectCache under a fixed
''' key. Repeated OpenSession calls reuse that connection, and CloseSession closes it and
''' removes the entry.
''' </summary>
Public Class DatabaseSession : Implements IDatabaseSession

#Region "Members"

    Public ReadOnly Property Manifest As IManifest Implements Domain.IDatabaseSession.Manifest


#End Region

#Region "Constants"

    ''' <summary>
    ''' The one key shared by OpenSession, CloseSession and GetConnectionFromCache.
    ''' </summary>
    Private Const CACHE_SQLITE_SESSION_CNN As String = "SQLITE_SessionConnection"

#End Region

#Region "Constructors"
    Sub New(manifest As IManifest)
        _Manifest = manifest
    End Sub

#End Region

#Region "Methods"


    ''' <summary>
    ''' A second call finds the cached connection, skips opening it, and stores the same object
    ''' back under the key.
    ''' </summary>
    Sub OpenSession() Implements Domain.IDatabaseSession.OpenSession

        Dim factory As SQLiteFactory = SQLiteFactory.Instance
        Dim cnn As SQLiteConnection = Me.GetConnectionFromCache
        If cnn Is Nothing Then
            cnn = New SQLiteConnection
            cnn = factory.CreateConnection
            cnn.ConnectionString = Me.Manifest.DatabaseConnection.ConnectionString



            ' The connection stays open and owned by the cache until CloseSession.
            OpenWithBindFunctions(cnn)
        End If

        Manifest.DynamicObjectCache(CACHE_SQLITE_SESSION_CNN) = cnn

    End Sub

    ''' <summary>
    ''' Does nothing when no session connection is cached.
    ''' </summary>
    Sub CloseSession() Implements Domain.IDatabaseSession.CloseSession

        Dim cnn As SQLiteConnection = Me.GetConnectionFromCache

        If Not cnn Is Nothing Then
            cnn.Close()
            cnn.Dispose()
            cnn = Nothing
            ' Removing the key lets a later OpenSession create a fresh connection.
            Manifest.DynamicObjectCache.Remove(CACHE_SQLITE_SESSION_CNN)
        End If

    End Sub

    Private Function GetConnectionFromCache() As SQLiteConnection
        Dim cnn As SQLiteConnection = Nothing

        If Me.Manifest.DynamicObjectCache.ContainsKey(CACHE_SQLITE_SESSION_CNN) Then
            ' The cast throws if something other than an SQLiteConnection is stored under this
            ' key.
            cnn = CType(Me.Manifest.DynamicObjectCache(CACHE_SQLITE_SESSION_CNN), SQLiteConnection)
        End If

        Return cnn
    End Function

#End Region

End Class
