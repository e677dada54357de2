Imports System.Reflection
Imports System.Reflection.Emit
Imports LanviRio.Domain.Entity
Imports LanviRio.Domain.EntityAction
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

''' <summary>
''' Emits, at runtime, a BaseEntityAction subclass for one entity action definition and the
''' entity's type. The type is defined in the manifest's ModuleBuilder: its GetFilename returns
''' the definition's file name, and its GetArgument joins the argument elements in their order,
''' static elements as their text and field elements through FormatFieldArgument with the
''' entity's property value. Types made once are kept in the manifest's DynamicObjectCache, so
''' every menu and toolbar button of one manifest gets the same type for an action.
''' </summary>
Public Class EntityActionLoader

    Private Const CACHE_LOADER_ENTITY_ACTION_TYPE As String = "LOADER_EntityActionType"

    Private _Manifest As IManifest
    Private _Entity As DynamicEntityBase

    Public Sub New(manifest As IManifest, entity As DynamicEntityBase)
        _Manifest = manifest
        _Entity = entity
    End Sub

    Public ReadOnly Property Manifest As IManifest
        Get
            Return _Manifest
        End Get
    End Property

    Public ReadOnly Property Entity As DynamicEntityBase
        Get
            Return _Entity
        End Get
    End Property

    ''' <summary>
    ''' Returns the action type for the definition; create it with the entity as the only
    ''' constructor argument.
    ''' </summary>
    Public Function GetEntityActionType(action As IEntityActionDefinition) As Type
        Dim entityType As Type = Entity.GetType()
        Dim typeName As String = String.Format("{0}_EntityAction_{1}", entityType.Name, action.Id)
        Dim cacheIdentifier As String = String.Format("{0}_{1}", CACHE_LOADER_ENTITY_ACTION_TYPE, typeName)

        If Manifest.DynamicObjectCache.ContainsKey(cacheIdentifier) Then
            Return CType(Manifest.DynamicObjectCache(cacheIdentifier), Type)
        End If

        Dim baseType As Type = GetType(BaseEntityAction)
        Dim tb As TypeBuilder = Manifest.ModuleBuilder.DefineType(typeName, TypeAttributes.Public Or TypeAttributes.Class, baseType)

        'Constructor(entity) calls the base constructor with the entity
        Dim baseCtor As ConstructorInfo = baseType.GetConstructor(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {GetType(DynamicEntityBase)}, Nothing)
        Dim cb As ConstructorBuilder = tb.DefineConstructor(MethodAttributes.Public, CallingConventions.Standard, {GetType(DynamicEntityBase)})
        Dim ctorIL As ILGenerator = cb.GetILGenerator()
        ctorIL.Emit(OpCodes.Ldarg_0)
        ctorIL.Emit(OpCodes.Ldarg_1)
        ctorIL.Emit(OpCodes.Call, baseCtor)
        ctorIL.Emit(OpCodes.Ret)

        'GetFilename returns the definition's file name
        Dim miGetFilename As MethodInfo = baseType.GetMethod("GetFilename")
        Dim mbGetFilename As MethodBuilder = tb.DefineMethod("GetFilename", MethodAttributes.Public Or MethodAttributes.Virtual Or MethodAttributes.HideBySig, GetType(String), Type.EmptyTypes)
        Dim fileIL As ILGenerator = mbGetFilename.GetILGenerator()
        EmitString(fileIL, action.Filename)
        fileIL.Emit(OpCodes.Ret)
        tb.DefineMethodOverride(mbGetFilename, miGetFilename)

        'GetArgument joins the argument elements
        Dim miGetArgument As MethodInfo = baseType.GetMethod("GetArgument")
        Dim mbGetArgument As MethodBuilder = tb.DefineMethod("GetArgument", MethodAttributes.Public Or MethodAttributes.Virtual Or MethodAttributes.HideBySig, GetType(String), Type.EmptyTypes)
        EmitGetArgument(mbGetArgument.GetILGenerator(), action, entityType)
        tb.DefineMethodOverride(mbGetArgument, miGetArgument)

        Dim actionType As Type = tb.CreateType()
        Manifest.DynamicObjectCache.Add(cacheIdentifier, actionType)
        Return actionType
    End Function

    ''' <summary>
    ''' Builds a String array with one item per element and hands it to String.Concat.
    ''' </summary>
    Private Sub EmitGetArgument(il As ILGenerator, action As IEntityActionDefinition, entityType As Type)
        Dim elements As List(Of IBaseActionElement) = action.ArgumentList.ToList()
        Dim properties As Dictionary(Of Integer, EntityPropertiesHelper.EntityPropertyInfo) = New EntityPropertiesHelper().GetFieldIdEntityPropertyInfoDict(entityType)
        Dim miEntity As MethodInfo = GetType(BaseEntityAction).GetProperty("Entity").GetGetMethod()
        Dim miFormat As MethodInfo = GetType(BaseEntityAction).GetMethod("FormatFieldArgument", BindingFlags.Static Or BindingFlags.NonPublic)
        Dim miConcat As MethodInfo = GetType(String).GetMethod("Concat", {GetType(String())})

        il.Emit(OpCodes.Ldc_I4, elements.Count)
        il.Emit(OpCodes.Newarr, GetType(String))
        For i As Integer = 0 To elements.Count - 1
            il.Emit(OpCodes.Dup)
            il.Emit(OpCodes.Ldc_I4, i)
            If TypeOf elements(i) Is IFieldActionElement Then
                Dim fieldElement As IFieldActionElement = DirectCast(elements(i), IFieldActionElement)
                Dim getter As MethodInfo = properties(fieldElement.Field.Id).PropertyInfo.GetGetMethod()
                EmitString(il, fieldElement.Prefix)
                il.Emit(OpCodes.Ldarg_0)
                il.Emit(OpCodes.Call, miEntity)
                il.Emit(OpCodes.Castclass, entityType)
                il.Emit(OpCodes.Callvirt, getter)
                If getter.ReturnType.IsValueType Then il.Emit(OpCodes.Box, getter.ReturnType)
                EmitString(il, fieldElement.Postfix)
                il.Emit(OpCodes.Call, miFormat)
            Else
                EmitString(il, DirectCast(elements(i), IStaticActionElement).Text)
            End If
            il.Emit(OpCodes.Stelem_Ref)
        Next
        il.Emit(OpCodes.Call, miConcat)
        il.Emit(OpCodes.Ret)
    End Sub

    Private Shared Sub EmitString(il As ILGenerator, value As String)
        If value Is Nothing Then
            il.Emit(OpCodes.Ldnull)
        Else
            il.Emit(OpCodes.Ldstr, value)
        End If
    End Sub

End Class
