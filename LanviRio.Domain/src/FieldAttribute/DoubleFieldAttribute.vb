Namespace FieldAttribute

    ''' <summary>
    ''' Property attribute that adds a Min and Max pair of doubles to the common field description,
    ''' using one reader column.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class DoubleFieldAttribute
        Inherits BaseFieldAttribute

        Private _Min As Double
        Private _Max As Double

        <Common.Attributes.InfoConstructorAttribute()>
        Public Sub New(ByVal id As Integer, ByVal name As String, ByVal isFormula As Boolean, ByVal databaseColumn As String, ByVal categoryIndex As Integer, ByVal order As Integer, ByVal min As Double, ByVal max As Double)
            Me._id = id
            Me._name = name
            Me._isFormula = isFormula
            Me._databaseColumn = databaseColumn
            Me._categoryIndex = categoryIndex
            Me._order = order
            Me._databaseReaderColumnCount = 1
            ' Both bounds are stored as given; nothing here checks that min is not greater than
            ' max.
            Me._Min = min
            Me._Max = max
        End Sub
        ReadOnly Property Min As Double
            Get
                Return Me._Min
            End Get
        End Property
        ReadOnly Property Max As Double
            Get
                Return Me._Max
            End Get
        End Property
    End Class

End Namespace
