Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest

''' <summary>
''' Emits a small factory for the record type EntityLoader built: a public class with a
''' parameterless constructor that implements IEntityCreator, whose GetNew creates a new record
''' through the record type's parameterless constructor. The manifest creates it once and asks it
''' for every new record, without reflection per call.
''' </summary>
Public Class EntityCreatorLoader

    Private _Manifest As IManifest
    Private _EntityType As Type

    Public Sub New(manifest As IManifest, entityType As Type)
        _Manifest = manifest
        _EntityType = entityType
    End Sub

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property EntityType As Type
        Get
            Return _EntityType
        End Get
    End Property

    Public Function GetEntityCreatorType() As Type
        Dim tb As TypeBuilder = Manifest.ModuleBuilder.DefineType(String.Format("{0}_Creator", EntityType.Name), TypeAttributes.Public Or TypeAttributes.Class, GetType(Object))
        tb.AddInterfaceImplementation(GetType(IEntityCreator))
        tb.DefineDefaultConstructor(MethodAttributes.Public)

        Dim getNew As MethodInfo = GetType(IEntityCreator).GetMethod("GetNew")
        Dim mb As MethodBuilder = tb.DefineMethod("GetNew", MethodAttributes.Public Or MethodAttributes.Virtual Or MethodAttributes.Final Or MethodAttributes.HideBySig Or MethodAttributes.NewSlot, GetType(DynamicEntityBase), Type.EmptyTypes)
        Dim il As ILGenerator = mb.GetILGenerator()
        il.Emit(OpCodes.Newobj, EntityType.GetConstructor(Type.EmptyTypes))
        il.Emit(OpCodes.Ret)
        tb.DefineMethodOverride(mb, getNew)

        Return tb.CreateType()
    End Function

End Class
