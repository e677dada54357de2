Namespace FieldLoader
    'Base field loader to assist with creating backing fields and properties with getters and setters
    Public MustInherit Class BaseFieldLoader
        ''' <summary>
        ''' Each concrete loader adds one field to the type being built: a private backing field, a
        ''' property whose setter marks the record changed and raises a change notice, and a custom
        ''' attribute that describes the field. ctor0IL is the IL of the type's parameterless
        ''' constructor and is shared by every loader, so defaults are appended in the order the
        ''' loaders are called. None of the loaders here closes that body with Ret.
        ''' </summary>
        Public MustOverride Function AppendEntity(ByRef manifest As LanviRio.Domain.Manifest.IManifest, ByRef tb As System.Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder

        ''' <summary>
        ''' Validation runs here, before a subclass stores its typed definition, so no loader exists
        ''' for a null definition or for one without a category. The category is needed later to
        ''' find its index in the manifest.
        ''' </summary>
        Public Sub New(field As LanviRio.Domain.FieldDefinition.BaseFieldDefinition)
            ValidateField(field)
        End Sub

        Protected Sub ValidateField(f As LanviRio.Domain.FieldDefinition.BaseFieldDefinition)
            If f Is Nothing Then Throw New ArgumentNullException("f")
            If f.Category Is Nothing Then Throw New ArgumentNullException("Category")
        End Sub

        Protected Function AddLocalBackingField(Of T)(tb As System.Reflection.Emit.TypeBuilder, fieldName As String) As System.Reflection.Emit.FieldBuilder
            ' The backing field is private and gets a leading underscore, so a field named Price
            ' becomes _Price and the plain name stays free for the property.
            Return tb.DefineField(String.Format("_{0}", fieldName), GetType(T), Reflection.FieldAttributes.Private)
        End Function

        Protected Function AddProperty(Of T)(tb As System.Reflection.Emit.TypeBuilder, fbBackingField As System.Reflection.Emit.FieldBuilder, fieldName As String) As System.Reflection.Emit.PropertyBuilder
            Dim pbField As System.Reflection.Emit.PropertyBuilder = tb.DefineProperty(fieldName, Reflection.PropertyAttributes.HasDefault, GetType(T), Nothing)
            ' FamANDAssem (2) Or Family (4) gives 6, which is Public, so both accessors are public
            ' and non-virtual. SpecialName, together with the links set at the end of
            ' AddPropertyGetSetMethods, marks them as property accessors.
            Dim attrGetSet As System.Reflection.MethodAttributes = Reflection.MethodAttributes.FamANDAssem Or Reflection.MethodAttributes.Family Or Reflection.MethodAttributes.HideBySig Or Reflection.MethodAttributes.SpecialName
            AddPropertyGetSetMethods(Of T)(pbField, attrGetSet, attrGetSet, tb, fbBackingField, fieldName)
            Return pbField
        End Function

        ''' <summary>
        ''' The getter returns the backing field. The setter stores the value first, then calls
        ''' MarkDirty, then OnPropertyChanged with the property name, so listeners already see the
        ''' new value. This runs on every assignment, with no comparison to the old value.
        ''' </summary>
        Private Sub AddPropertyGetSetMethods(Of T)(pbField As System.Reflection.Emit.PropertyBuilder, getAttr As System.Reflection.MethodAttributes, setAttr As System.Reflection.MethodAttributes, tb As System.Reflection.Emit.TypeBuilder, fbBackingField As System.Reflection.Emit.FieldBuilder, fieldName As String)
            Dim mbGet As System.Reflection.Emit.MethodBuilder = tb.DefineMethod(String.Format("get_{0}", fieldName), getAttr, GetType(T), Type.EmptyTypes)
            Dim ilg As System.Reflection.Emit.ILGenerator = mbGet.GetILGenerator
            ilg.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ilg.Emit(Reflection.Emit.OpCodes.Ldfld, fbBackingField)
            ilg.Emit(Reflection.Emit.OpCodes.Ret)

            Dim mbSet As System.Reflection.Emit.MethodBuilder = tb.DefineMethod(String.Format("set_{0}", fieldName), setAttr, Nothing, New Type() {GetType(T)})
            ' Both methods are found by name on EntityBase and called on the instance, so the type
            ' being built must derive from EntityBase.
            Dim miOnPropertyChanged As Reflection.MethodInfo = GetType(LanviRio.Domain.Entity.EntityBase).GetMethod("OnPropertyChanged", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)
            Dim miMarkDirty As Reflection.MethodInfo = GetType(LanviRio.Domain.Entity.EntityBase).GetMethod("MarkDirty", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic)


            ilg = mbSet.GetILGenerator
            ilg.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ilg.Emit(Reflection.Emit.OpCodes.Ldarg_1)
            ilg.Emit(Reflection.Emit.OpCodes.Stfld, fbBackingField)
            ilg.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ilg.EmitCall(Reflection.Emit.OpCodes.Call, miMarkDirty, Nothing)
            ilg.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ilg.Emit(Reflection.Emit.OpCodes.Ldstr, fieldName)
            ilg.EmitCall(Reflection.Emit.OpCodes.Call, miOnPropertyChanged, Nothing)
            ilg.Emit(Reflection.Emit.OpCodes.Ret)

            pbField.SetGetMethod(mbGet)
            pbField.SetSetMethod(mbSet)
        End Sub

    End Class
End Namespace
