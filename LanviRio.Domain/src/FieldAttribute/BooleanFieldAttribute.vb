Namespace FieldAttribute

    ''' <summary>
    ''' Property attribute that carries only the common field description. The constructor sets
    ''' every base field, with one reader column.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class BooleanFieldAttribute
        Inherits BaseFieldAttribute

        <Common.Attributes.InfoConstructorAttribute()>
        Public Sub New(ByVal id As Integer, ByVal name As String, ByVal isFormula As Boolean, ByVal databaseColumn As String, ByVal categoryIndex As Integer, ByVal order As Integer)
            Me._id = id
            Me._name = name
            Me._isFormula = isFormula
            Me._databaseColumn = databaseColumn
            Me._categoryIndex = categoryIndex
            Me._order = order
            ' A fixed count, so callers cannot set it through the attribute arguments.
            Me._databaseReaderColumnCount = 1
        End Sub
    End Class

End Namespace
