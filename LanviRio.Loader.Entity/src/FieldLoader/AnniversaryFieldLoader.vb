Namespace FieldLoader
    Public Class AnniversaryFieldLoader : Inherits BaseFieldLoader
        Private _Field As LanviRio.Domain.FieldDefinition.AnniversaryFieldDefinition

        Public Sub New(field As LanviRio.Domain.FieldDefinition.AnniversaryFieldDefinition)
            MyBase.New(field)
            _Field = field
        End Sub
        Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.AnniversaryFieldDefinition
            Get
                Return _Field
            End Get
        End Property

        ''' <summary>
        ''' The next anniversary of the source date is computed by the database when records are
        ''' read, so no default is emitted and the Date starts at 0 ticks. The attribute carries the
        ''' source date field's column and definition type.
        ''' </summary>
        Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
            Dim fb As System.Reflection.Emit.FieldBuilder = AddLocalBackingField(Of Date)(tb, Field.Name)
            Dim pb As Reflection.Emit.PropertyBuilder = AddProperty(Of Date)(tb, fb, Field.Name)
            Dim attrArgs As Object() = {Field.Id, Field.Name, Field.IsFormula, Field.DatabaseColumn, manifest.EntityDefinition.Categories.IndexOf(Field.Category), Field.Order, Field.AnniversarySourceFieldDefinition.DatabaseColumn, Field.AnniversarySourceFieldDefinition.GetType()}
            Dim ah As Common.Helpers.AttributeHelper = New Common.Helpers.AttributeHelper
            pb.SetCustomAttribute(ah.NewAttribute(Of Domain.FieldAttribute.AnniversaryFieldAttribute)(attrArgs))
            Return pb
        End Function

    End Class
End Namespace
