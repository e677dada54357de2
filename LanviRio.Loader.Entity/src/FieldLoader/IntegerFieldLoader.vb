Namespace FieldLoader
    Public Class IntegerFieldLoader : Inherits BaseFieldLoader
        Private _Field As LanviRio.Domain.FieldDefinition.IntegerFieldDefinition

        Public Sub New(field As LanviRio.Domain.FieldDefinition.IntegerFieldDefinition)
            MyBase.New(field)
            _Field = field
        End Sub
        Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.IntegerFieldDefinition
            Get
                Return _Field
            End Get
        End Property

        Public Overrides Function AppendEntity(ByRef manifest As LanviRio.Domain.Manifest.IManifest, ByRef tb As System.Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
            Dim fb As System.Reflection.Emit.FieldBuilder = AddLocalBackingField(Of Integer)(tb, Field.Name)
            'Set Backing Field To Default Value
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ' The configured default is pushed as a 32-bit constant, such as 10, and stored into
            ' the backing field each time a record is constructed.
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldc_I4, Field.DefaultValue)
            ctor0IL.Emit(Reflection.Emit.OpCodes.Stfld, fb)
            Dim pb As Reflection.Emit.PropertyBuilder = AddProperty(Of Integer)(tb, fb, Field.Name)
            ' Min and Max are appended after the six common values for the attribute only. The
            ' generated setter accepts any Integer and does not check it against them.
            Dim attrArgs As Object() = {Field.Id, Field.Name, Field.IsFormula, Field.DatabaseColumn, manifest.EntityDefinition.Categories.IndexOf(Field.Category), Field.Order, Field.Min, Field.Max}
            Dim ah As Common.Helpers.AttributeHelper = New Common.Helpers.AttributeHelper
            pb.SetCustomAttribute(ah.NewAttribute(Of Domain.FieldAttribute.IntegerFieldAttribute)(attrArgs))
            Return pb
        End Function


    End Class
End Namespace
