Namespace FieldLoader
    Public Class ConcatFieldLoader : Inherits BaseFieldLoader
        Private _Field As LanviRio.Domain.FieldDefinition.ConcatFieldDefinition

        Public Sub New(field As LanviRio.Domain.FieldDefinition.ConcatFieldDefinition)
            MyBase.New(field)
            _Field = field
        End Sub
        Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.ConcatFieldDefinition
            Get
                Return _Field
            End Get
        End Property


        ''' <summary>
        ''' No default is emitted into the constructor, so the String backing field is Nothing until
        ''' the property is assigned. The setter still marks the record changed and raises the
        ''' notice, like any other field.
        ''' </summary>
        Public Overrides Function AppendEntity(ByRef manifest As Domain.Manifest.IManifest, ByRef tb As Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
            Dim fb As System.Reflection.Emit.FieldBuilder = AddLocalBackingField(Of String)(tb, Field.Name)
            Dim pb As Reflection.Emit.PropertyBuilder = AddProperty(Of String)(tb, fb, Field.Name)
            ' Only the six common values are recorded for this kind; unlike the numeric loaders,
            ' no range follows them.
            Dim attrArgs As Object() = {Field.Id, Field.Name, Field.IsFormula, Field.DatabaseColumn, manifest.EntityDefinition.Categories.IndexOf(Field.Category), Field.Order}
            Dim ah As Common.Helpers.AttributeHelper = New Common.Helpers.AttributeHelper
            pb.SetCustomAttribute(ah.NewAttribute(Of Domain.FieldAttribute.ConcatFieldAttribute)(attrArgs))
            Return pb
        End Function


    End Class
End Namespace
