Imports System.IO
Imports System.Reflection
Imports LanviRio.Domain.Manifest

''' <summary>
''' Finds the plug-ins of one kind (T) in the plug-in assemblies that lie beside the program: every
''' LanviRio&lt;folder&gt;*.dll or LanviRio.&lt;folder&gt;.*.dll, e.g. LanviRioPrintingLabels.dll for the
''' folder "Printing". Each public, non-abstract class there that implements T and has a
''' parameterless constructor becomes one plug-in. The types found are kept in the manifest's
''' DynamicObjectCache under typeCacheName, so the assemblies are searched once per opened
''' database; without a manifest (the Editor asks so) they are searched on every call.
''' The instances made by GetPlugins belong to the factory and are disposed with it.
''' </summary>
Public Class PluginFactory(Of T)
    Implements IDisposable

    Private _Manifest As IManifest
    Private ReadOnly _Folder As String
    Private ReadOnly _TypeCacheName As String
    Private ReadOnly _PipelineName As String
    Private _plugins As List(Of T)
    Private disposedValue As Boolean

    Public Sub New(manifest As IManifest, folder As String, typeCacheName As String, pipelineName As String)
        _Manifest = manifest
        _Folder = folder
        _TypeCacheName = typeCacheName
        _PipelineName = pipelineName
    End Sub

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    ''' <summary>
    ''' Name part of the plug-in assemblies, e.g. "Printing", "Export" or "Import".
    ''' </summary>
    Public ReadOnly Property Folder As String
        Get
            Return _Folder
        End Get
    End Property

    Public ReadOnly Property TypeCacheName As String
        Get
            Return _TypeCacheName
        End Get
    End Property

    Public ReadOnly Property PipelineName As String
        Get
            Return _PipelineName
        End Get
    End Property

    ''' <summary>
    ''' One instance of every plug-in type found, made on the first call and returned again on
    ''' later calls of the same factory.
    ''' </summary>
    Public Function GetPlugins() As IEnumerable(Of T)
        If disposedValue Then Throw New ObjectDisposedException(Me.GetType().Name)
        If _plugins Is Nothing Then
            Dim plugins As New List(Of T)
            For Each pluginType As Type In GetPluginTypes()
                plugins.Add(CType(Activator.CreateInstance(pluginType), T))
            Next
            _plugins = plugins
        End If
        Return _plugins
    End Function

    Private Function GetPluginTypes() As IEnumerable(Of Type)
        If Manifest IsNot Nothing AndAlso Manifest.DynamicObjectCache.ContainsKey(TypeCacheName) Then
            Return CType(Manifest.DynamicObjectCache(TypeCacheName), List(Of Type))
        End If

        Dim types As List(Of Type) = FindPluginTypes()
        If Manifest IsNot Nothing Then
            Manifest.DynamicObjectCache(TypeCacheName) = types
        End If
        Return types
    End Function

    ''' <summary>
    ''' Searches the program's folder; the assemblies are taken in file-name order and the types
    ''' in the order their assembly declares them.
    ''' </summary>
    Private Function FindPluginTypes() As List(Of Type)
        Dim found As New List(Of Type)
        Dim pluginInterface As Type = GetType(T)
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory

        For Each file As String In Directory.GetFiles(dir, "*.dll").OrderBy(Function(f) Path.GetFileName(f), StringComparer.OrdinalIgnoreCase)
            If Not IsPluginAssemblyFile(Path.GetFileNameWithoutExtension(file)) Then Continue For

            Dim asm As Assembly = Assembly.LoadFrom(file)
            Dim asmTypes As IEnumerable(Of Type)
            Try
                asmTypes = asm.GetTypes()
            Catch ex As ReflectionTypeLoadException
                ' Types whose dependencies can't be loaded are left out; the rest are usable.
                asmTypes = ex.Types.Where(Function(x) x IsNot Nothing)
            End Try

            For Each t As Type In asmTypes
                If t.IsClass AndAlso t.IsPublic AndAlso Not t.IsAbstract AndAlso
                    pluginInterface.IsAssignableFrom(t) AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing Then
                    found.Add(t)
                End If
            Next
        Next
        Return found
    End Function

    Private Function IsPluginAssemblyFile(name As String) As Boolean
        Return name.StartsWith("LanviRio" & Folder, StringComparison.OrdinalIgnoreCase) OrElse
            name.StartsWith("LanviRio." & Folder & ".", StringComparison.OrdinalIgnoreCase)
    End Function

    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing AndAlso _plugins IsNot Nothing Then
                For Each plugin As T In _plugins
                    If TypeOf plugin Is IDisposable Then DirectCast(plugin, IDisposable).Dispose()
                Next
                _plugins.Clear()
            End If
            _plugins = Nothing
            _Manifest = Nothing
            disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
