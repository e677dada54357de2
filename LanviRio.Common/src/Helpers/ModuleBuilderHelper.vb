Imports System.Reflection

Namespace Helpers

    ''' <summary>
    ''' Creates a run-only dynamic assembly, named by AssemblyNameString, with one module for
    ''' emitting types at runtime.
    ''' </summary>
    Public Class ModuleBuilderHelper

        'ModuleBuilder global object definition
        Public Function GetModuleBuilder() As Emit.ModuleBuilder

            'AppDomain.CurrentDomain.DefineDynamicAssembly not in .Net Core
            Dim aName As New AssemblyName() With {.Name = Me.AssemblyNameString}
            ' Nothing is cached: every call defines a new assembly, so types emitted through
            ' different calls live in separate assemblies.
            Dim asmBuilder = Emit.AssemblyBuilder.DefineDynamicAssembly(aName, Emit.AssemblyBuilderAccess.Run)
            Return asmBuilder.DefineDynamicModule("tmpModule") 'For .Net Core, name never match the List<Type>.Find(match) if child

        End Function

        Public Property AssemblyNameString As String = "LanviRio.Dynamic"

    End Class

End Namespace
