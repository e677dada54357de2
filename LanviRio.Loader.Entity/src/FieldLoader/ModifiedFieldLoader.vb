Namespace FieldLoader
    Public Class ModifiedFieldLoader : Inherits BaseFieldLoader
        Private _Field As LanviRio.Domain.FieldDefinition.ModifiedFieldDefinition

        Public Sub New(field As LanviRio.Domain.FieldDefinition.ModifiedFieldDefinition)
            MyBase.New(field)
            _Field = field
        End Sub
        Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.ModifiedFieldDefinition
            Get
                Return _Field
            End Get
        End Property

        Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
            ' No default is emitted, so the date starts at Date's default value of 0 ticks until
            ' something sets it.
            Dim fb As System.Reflection.Emit.FieldBuilder = AddLocalBackingField(Of Date)(tb, Field.Name)
            Dim pb As Reflection.Emit.PropertyBuilder = AddProperty(Of Date)(tb, fb, Field.Name)
            Dim attrArgs As Object() = {Field.Id, Field.Name, Field.IsFormula, Field.DatabaseColumn, manifest.EntityDefinition.Categories.IndexOf(Field.Category), Field.Order}
            Dim ah As Common.Helpers.AttributeHelper = New Common.Helpers.AttributeHelper
            pb.SetCustomAttribute(ah.NewAttribute(Of Domain.FieldAttribute.ModifiedFieldAttribute)(attrArgs))
            'Create Functions GetModifiedDate() and SetModifiedDate(t As DateTime) for use by management object
            'Get DateTime
            Dim mbGet As Reflection.Emit.MethodBuilder = tb.DefineMethod("GetModifiedDate", Reflection.MethodAttributes.FamANDAssem Or Reflection.MethodAttributes.Family Or Reflection.MethodAttributes.Virtual, GetType(Date), Type.EmptyTypes)
            ' GetModifiedDate is public, since FamANDAssem (2) Or Family (4) gives 6, and it is
            ' virtual. It returns the same field the property exposes.
            Dim ilg As Reflection.Emit.ILGenerator = mbGet.GetILGenerator
            ilg.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ilg.Emit(Reflection.Emit.OpCodes.Ldfld, fb)
            ilg.Emit(Reflection.Emit.OpCodes.Ret)
            'Set DateTime
            Dim mbSet As Reflection.Emit.MethodBuilder = tb.DefineMethod("SetModifiedDate", Reflection.MethodAttributes.Private Or Reflection.MethodAttributes.FamANDAssem Or Reflection.MethodAttributes.Virtual, Nothing, {GetType(Date)})
            ' SetModifiedDate has Assembly access, since Private (1) Or FamANDAssem (2) gives 3.
            ' It stores the date without calling MarkDirty or OnPropertyChanged, so stamping the
            ' modification time neither marks the record changed nor raises a notice. Assigning
            ' through the property does both.
            ilg = mbSet.GetILGenerator
            ilg.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ilg.Emit(Reflection.Emit.OpCodes.Ldarg_1)
            ilg.Emit(Reflection.Emit.OpCodes.Stfld, fb)
            ilg.Emit(Reflection.Emit.OpCodes.Ret)
            Return pb
        End Function
    End Class
End Namespace
