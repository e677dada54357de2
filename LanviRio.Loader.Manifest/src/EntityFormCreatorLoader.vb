Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.Manifest
Imports LanviRio.Loader.EntityForm
Imports LanviRio.Loader.EntityForm.EntityForm

''' <summary>
''' Emits a small factory for the form type EntityFormLoader built: a public class with a
''' parameterless constructor that implements IEntityFormCreator, whose GetNew creates a new form
''' through the form type's (manifest, entityType, entity, mainForm) constructor. The manifest
''' creates it once and asks it for every new form.
''' </summary>
Public Class EntityFormCreatorLoader

    Private _Manifest As IManifest
    Private _EntityFormType As Type

    Public Sub New(manifest As IManifest, entityFormType As Type)
        _Manifest = manifest
        _EntityFormType = entityFormType
    End Sub

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property EntityFormType As Type
        Get
            Return _EntityFormType
        End Get
    End Property

    Public Function GetEntityCreatorType() As Type
        Dim tb As TypeBuilder = Manifest.ModuleBuilder.DefineType(String.Format("{0}_Creator", EntityFormType.Name), TypeAttributes.Public Or TypeAttributes.Class, GetType(Object))
        tb.AddInterfaceImplementation(GetType(IEntityFormCreator))
        tb.DefineDefaultConstructor(MethodAttributes.Public)

        Dim parameterTypes As Type() = {GetType(IManifest), GetType(Type), GetType(DynamicEntityBase), GetType(Form)}
        Dim getNew As MethodInfo = GetType(IEntityFormCreator).GetMethod("GetNew")
        Dim mb As MethodBuilder = tb.DefineMethod("GetNew", MethodAttributes.Public Or MethodAttributes.Virtual Or MethodAttributes.Final Or MethodAttributes.HideBySig Or MethodAttributes.NewSlot, GetType(FrmEntityBase), parameterTypes)
        Dim il As ILGenerator = mb.GetILGenerator()
        il.Emit(OpCodes.Ldarg_1)
        il.Emit(OpCodes.Ldarg_2)
        il.Emit(OpCodes.Ldarg_3)
        il.Emit(OpCodes.Ldarg_S, CByte(4))
        il.Emit(OpCodes.Newobj, EntityFormType.GetConstructor(parameterTypes))
        il.Emit(OpCodes.Ret)
        tb.DefineMethodOverride(mb, getNew)

        Return tb.CreateType()
    End Function

End Class
