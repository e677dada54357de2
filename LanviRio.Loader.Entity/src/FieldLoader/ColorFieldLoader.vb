Namespace FieldLoader
    Public Class ColorFieldLoader : Inherits BaseFieldLoader
        Private _Field As LanviRio.Domain.FieldDefinition.ColorFieldDefinition

        Public Sub New(field As LanviRio.Domain.FieldDefinition.ColorFieldDefinition)
            MyBase.New(field)
            _Field = field
        End Sub
        Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.ColorFieldDefinition
            Get
                Return _Field
            End Get
        End Property

        Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
            Dim fb As System.Reflection.Emit.FieldBuilder = AddLocalBackingField(Of Drawing.Color)(tb, Field.Name)
            'Set Backing Field To Default Value
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ' A Color cannot be embedded as a constant, so the constructor rebuilds it. The ARGB
            ' integer is pushed, and Color.FromArgb(Int32) turns it back into a Color; opaque red,
            ' for example, is pushed as -65536 (0xFFFF0000). The rebuilt value keeps the channels
            ' but not a known-color name.
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldc_I4, Field.DefaultValue.ToArgb)
            ctor0IL.Emit(Reflection.Emit.OpCodes.Call, GetType(Drawing.Color).GetMethod("FromArgb", New Type() {GetType(Integer)}))
            ctor0IL.Emit(Reflection.Emit.OpCodes.Stfld, fb)
            Dim pb As Reflection.Emit.PropertyBuilder = AddProperty(Of Drawing.Color)(tb, fb, Field.Name)
            ' The attribute uses the same argument layout as the other loaders: id, name, formula
            ' flag, database column, category index and order. The default color is not among
            ' them.
            Dim attrArgs As Object() = {Field.Id, Field.Name, Field.IsFormula, Field.DatabaseColumn, manifest.EntityDefinition.Categories.IndexOf(Field.Category), Field.Order}
            Dim ah As Common.Helpers.AttributeHelper = New Common.Helpers.AttributeHelper
            pb.SetCustomAttribute(ah.NewAttribute(Of Domain.FieldAttribute.ColorFieldAttribute)(attrArgs))
            Return pb
        End Function

    End Class
End Namespace
