Namespace FieldLoader
    Public Class BooleanFieldLoader : Inherits BaseFieldLoader
        Private _Field As LanviRio.Domain.FieldDefinition.BooleanFieldDefinition

        Public Sub New(field As LanviRio.Domain.FieldDefinition.BooleanFieldDefinition)
            MyBase.New(field)
            _Field = field
        End Sub
        Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.BooleanFieldDefinition
            Get
                Return _Field
            End Get
        End Property

        Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
            Dim fb As System.Reflection.Emit.FieldBuilder = AddLocalBackingField(Of Boolean)(tb, Field.Name)
            'Set Backing Field To Default Value
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ' True is mapped to 1 and False to 0. That int is pushed and narrowed into
            ' the Boolean backing field when the constructor runs, so every new record starts with
            ' the configured default.
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldc_I4, If(Field.DefaultValue, 1, 0))
            ctor0IL.Emit(Reflection.Emit.OpCodes.Stfld, fb)
            Dim pb As Reflection.Emit.PropertyBuilder = AddProperty(Of Boolean)(tb, fb, Field.Name)
            ' Attribute arguments must be constants, so the category is recorded as its position
            ' in the manifest's category list rather than as an object. The values are passed by
            ' position, so their order carries the meaning.
            Dim attrArgs As Object() = {Field.Id, Field.Name, Field.IsFormula, Field.DatabaseColumn, manifest.EntityDefinition.Categories.IndexOf(Field.Category), Field.Order}
            Dim ah As Common.Helpers.AttributeHelper = New Common.Helpers.AttributeHelper
            pb.SetCustomAttribute(ah.NewAttribute(Of Domain.FieldAttribute.BooleanFieldAttribute)(attrArgs))
            Return pb
        End Function

    End Class
End Namespace
