Namespace FieldLoader
    Public Class DateTimeFieldLoader : Inherits BaseFieldLoader
        Private _Field As LanviRio.Domain.FieldDefinition.DateFieldDefinition

        Public Sub New(field As LanviRio.Domain.FieldDefinition.DateFieldDefinition)
            MyBase.New(field)
            _Field = field
        End Sub
        Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.DateFieldDefinition
            Get
                Return _Field
            End Get
        End Property

        Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
            Dim fb As System.Reflection.Emit.FieldBuilder = AddLocalBackingField(Of Date)(tb, Field.Name)
            'Set Backing Field To Default Value
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldarg_0)
            ' A Date cannot be pushed as a constant, so its tick count goes in as a 64-bit integer
            ' and the Date(Long) constructor rebuilds it; Date.MinValue, for instance, is pushed
            ' as 0. Only the ticks travel, so the rebuilt value has Unspecified kind whatever the
            ' configured default had.
            ctor0IL.Emit(Reflection.Emit.OpCodes.Ldc_I8, Field.DefaultValue.Ticks)
            ctor0IL.Emit(Reflection.Emit.OpCodes.Newobj, GetType(Date).GetConstructor(New Type() {GetType(Long)}))
            ctor0IL.Emit(Reflection.Emit.OpCodes.Stfld, fb)
            Dim pb As Reflection.Emit.PropertyBuilder = AddProperty(Of Date)(tb, fb, Field.Name)
            ' The attribute carries no default date. The default exists only as the constructor
            ' code emitted above, and it runs each time a record is created.
            Dim attrArgs As Object() = {Field.Id, Field.Name, Field.IsFormula, Field.DatabaseColumn, manifest.EntityDefinition.Categories.IndexOf(Field.Category), Field.Order}
            Dim ah As Common.Helpers.AttributeHelper = New Common.Helpers.AttributeHelper
            pb.SetCustomAttribute(ah.NewAttribute(Of Domain.FieldAttribute.DateFieldAttribute)(attrArgs))
            Return pb
        End Function

    End Class
End Namespace
