Namespace FieldLoader
    Public Class AgeFieldLoader : Inherits BaseFieldLoader
        Private _Field As LanviRio.Domain.FieldDefinition.AgeFieldDefinition

        Public Sub New(field As LanviRio.Domain.FieldDefinition.AgeFieldDefinition)
            MyBase.New(field)
            _Field = field
        End Sub
        Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.AgeFieldDefinition
            Get
                Return _Field
            End Get
        End Property

        ''' <summary>
        ''' An age is a formula field: the database computes it from the source field (and the
        ''' optional end field) when records are read, so no default is emitted and the Integer
        ''' starts at 0. The attribute carries the source field's column and definition type for
        ''' the readers of the attribute.
        ''' </summary>
        Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
            Dim fb As System.Reflection.Emit.FieldBuilder = AddLocalBackingField(Of Integer)(tb, Field.Name)
            Dim pb As Reflection.Emit.PropertyBuilder = AddProperty(Of Integer)(tb, fb, Field.Name)
            Dim attrArgs As Object() = {Field.Id, Field.Name, Field.IsFormula, Field.DatabaseColumn, manifest.EntityDefinition.Categories.IndexOf(Field.Category), Field.Order, Field.AgeSourceFieldDefinition.DatabaseColumn, Field.AgeSourceFieldDefinition.GetType()}
            Dim ah As Common.Helpers.AttributeHelper = New Common.Helpers.AttributeHelper
            pb.SetCustomAttribute(ah.NewAttribute(Of Domain.FieldAttribute.AgeFieldAttribute)(attrArgs))
            Return pb
        End Function

    End Class
End Namespace
