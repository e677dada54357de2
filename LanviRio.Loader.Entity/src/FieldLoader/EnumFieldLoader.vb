Namespace FieldLoader
    Public Class EnumFieldLoader : Inherits BaseFieldLoader
        Private _Field As LanviRio.Domain.FieldDefinition.EnumFieldDefinition

        Public Sub New(field As LanviRio.Domain.FieldDefinition.EnumFieldDefinition)
            MyBase.New(field)
            _Field = field
        End Sub
        Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.EnumFieldDefinition
            Get
                Return _Field
            End Get
        End Property

        Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
            ' The backing field has the concrete EnumFieldItem type, while the default comes from
            ' the definition as the IEnumFieldItem interface and is rebuilt below.
            Dim fb As System.Reflection.Emit.FieldBuilder = AddLocalBackingField(Of Domain.FieldDefinition.EnumFieldItem)(tb, Field.Name)
            'Set Backing Field To Default Value
            Dim fi As Domain.FieldDefinition.IEnumFieldItem = Field.DefaultValue
            ' The default item is rebuilt from its key and text by the EnumFieldItem(Integer,
            ' String) constructor, so each new record gets its own item object; key 3 with text
            ' "High" yields New EnumFieldItem(3, "High"). If the definition has no default,
            ' reading fi.Key fails while the type is still being built.
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldc_I4, fi.Key)
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldstr, fi.Value)
            ctor0IL.Emit(Reflection.Emit.OpCodes.Newobj, GetType(Domain.FieldDefinition.EnumFieldItem).GetConstructor(New Type() {GetType(Integer), GetType(String)}))
            ctor0IL.Emit(Reflection.Emit.OpCodes.Stfld, fb)
            Dim pb As Reflection.Emit.PropertyBuilder = AddProperty(Of Domain.FieldDefinition.EnumFieldItem)(tb, fb, Field.Name)
            ' The attribute records DefaultValueKey and EnumListId rather than the item object,
            ' because attribute arguments must be constants.
            Dim attrArgs As Object() = {Field.Id, Field.Name, Field.IsFormula, Field.DatabaseColumn, manifest.EntityDefinition.Categories.IndexOf(Field.Category), Field.Order, Field.DefaultValueKey, Field.EnumListId}
            Dim ah As Common.Helpers.AttributeHelper = New Common.Helpers.AttributeHelper
            pb.SetCustomAttribute(ah.NewAttribute(Of Domain.FieldAttribute.EnumFieldAttribute)(attrArgs))
            Return pb
        End Function

    End Class
End Namespace
