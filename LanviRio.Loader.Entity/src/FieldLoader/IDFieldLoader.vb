Namespace FieldLoader
    Public Class IdFieldLoader : Inherits BaseFieldLoader
        Private _Field As LanviRio.Domain.FieldDefinition.IdFieldDefinition

        Public Sub New(field As LanviRio.Domain.FieldDefinition.IdFieldDefinition)
            MyBase.New(field)
            _Field = field
        End Sub
        Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.IdFieldDefinition
            Get
                Return _Field
            End Get
        End Property

        Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
            ' No default is emitted, so the Integer id starts at 0 in every new record.
            Dim fb As System.Reflection.Emit.FieldBuilder = AddLocalBackingField(Of Integer)(tb, Field.Name)
            Dim pb As Reflection.Emit.PropertyBuilder = AddProperty(Of Integer)(tb, fb, Field.Name)
            Dim attrArgs As Object() = {Field.Id, Field.Name, Field.IsFormula, Field.DatabaseColumn, manifest.EntityDefinition.Categories.IndexOf(Field.Category), Field.Order}
            Dim ah As Common.Helpers.AttributeHelper = New Common.Helpers.AttributeHelper
            pb.SetCustomAttribute(ah.NewAttribute(Of Domain.FieldAttribute.IdFieldAttribute)(attrArgs))
            'Create Functions GetId() and SetId() for use by management object
            'Get ID
            Dim mbGet As Reflection.Emit.MethodBuilder = tb.DefineMethod("GetId", Reflection.MethodAttributes.FamANDAssem Or Reflection.MethodAttributes.Family Or Reflection.MethodAttributes.Virtual, GetType(Integer), Type.EmptyTypes)
            ' GetId is public, since FamANDAssem (2) Or Family (4) gives 6, and it is virtual. It
            ' reads the same backing field the property exposes.
            Dim ilg As Reflection.Emit.ILGenerator = mbGet.GetILGenerator
            ilg.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ilg.Emit(Reflection.Emit.OpCodes.Ldfld, fb)
            ilg.Emit(Reflection.Emit.OpCodes.Ret)
            'Set ID
            Dim mbSet As Reflection.Emit.MethodBuilder = tb.DefineMethod("SetId", Reflection.MethodAttributes.Private Or Reflection.MethodAttributes.FamANDAssem Or Reflection.MethodAttributes.Virtual, Nothing, {GetType(Integer)})
            ' Private (1) Or FamANDAssem (2) gives 3, which is Assembly, so SetId is visible only
            ' inside the generated assembly. It writes the backing field directly and, unlike the
            ' property setter, calls neither MarkDirty nor OnPropertyChanged, so assigning an id
            ' this way does not flag the record as changed.
            ilg = mbSet.GetILGenerator
            ilg.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ilg.Emit(Reflection.Emit.OpCodes.Ldarg_1)
            ilg.Emit(Reflection.Emit.OpCodes.Stfld, fb)
            ilg.Emit(Reflection.Emit.OpCodes.Ret)
            Return pb
        End Function

    End Class
End Namespace
