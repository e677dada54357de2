Namespace FieldLoader
    Public Class DoubleFieldLoader : Inherits BaseFieldLoader
        Private _Field As LanviRio.Domain.FieldDefinition.DoubleFieldDefinition

        Public Sub New(field As LanviRio.Domain.FieldDefinition.DoubleFieldDefinition)
            MyBase.New(field)
            _Field = field
        End Sub
        Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.DoubleFieldDefinition
            Get
                Return _Field
            End Get
        End Property

        Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
            Dim fb As System.Reflection.Emit.FieldBuilder = AddLocalBackingField(Of Double)(tb, Field.Name)
            'Set Backing Field To Default Value
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ' Ldc_R8 embeds the 8-byte double directly in the instruction, so a default such as
            ' 2.5 is stored exactly as configured each time a record is constructed.
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldc_R8, Field.DefaultValue)
            ctor0IL.Emit(Reflection.Emit.OpCodes.Stfld, fb)
            Dim pb As Reflection.Emit.PropertyBuilder = AddProperty(Of Double)(tb, fb, Field.Name)
            ' Min and Max follow the six common values. They are only recorded in the attribute
            ' here, and the generated setter stores any Double without checking it against that
            ' range.
            Dim attrArgs As Object() = {Field.Id, Field.Name, Field.IsFormula, Field.DatabaseColumn, manifest.EntityDefinition.Categories.IndexOf(Field.Category), Field.Order, Field.Min, Field.Max}
            Dim ah As Common.Helpers.AttributeHelper = New Common.Helpers.AttributeHelper
            pb.SetCustomAttribute(ah.NewAttribute(Of Domain.FieldAttribute.DoubleFieldAttribute)(attrArgs))
            Return pb
        End Function

    End Class
End Namespace
