Namespace FieldLoader
    Public Class PictureFieldLoader : Inherits BaseFieldLoader
        Private _Field As LanviRio.Domain.FieldDefinition.PictureFieldDefinition

        Public Sub New(field As LanviRio.Domain.FieldDefinition.PictureFieldDefinition)
            MyBase.New(field)
            _Field = field
        End Sub
        Public ReadOnly Property Field As LanviRio.Domain.FieldDefinition.PictureFieldDefinition
            Get
                Return _Field
            End Get
        End Property

        Public Overrides Function AppendEntity(ByRef manifest As LanviRio.Domain.Manifest.IManifest, ByRef tb As System.Reflection.Emit.TypeBuilder, ByRef ctor0IL As System.Reflection.Emit.ILGenerator) As System.Reflection.Emit.PropertyBuilder
            ' The backing field holds a Bitmap reference and gets no default, so it is Nothing in
            ' a new record.
            Dim fb As System.Reflection.Emit.FieldBuilder = AddLocalBackingField(Of Drawing.Bitmap)(tb, Field.Name)
            Dim pb As Reflection.Emit.PropertyBuilder = AddProperty(Of Drawing.Bitmap)(tb, fb, Field.Name)
            ' The setter stores the given reference as is. AutoResize, MaximumWidth and
            ' MaximumHeight are only recorded in the attribute, and nothing here resizes the image
            ' or checks its size.
            Dim attrArgs As Object() = {Field.Id, Field.Name, Field.IsFormula, Field.DatabaseColumn, manifest.EntityDefinition.Categories.IndexOf(Field.Category), Field.Order, Field.AutoResize, Field.MaximumWidth, Field.MaximumHeight}
            Dim ah As Common.Helpers.AttributeHelper = New Common.Helpers.AttributeHelper
            pb.SetCustomAttribute(ah.NewAttribute(Of Domain.FieldAttribute.PictureFieldAttribute)(attrArgs))
            Return pb
        End Function

    End Class
End Namespace
