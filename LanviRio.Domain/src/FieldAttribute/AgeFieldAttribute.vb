Namespace FieldAttribute

    ''' <summary>
    ''' Property attribute that carries the common field description and, in addition, the database
    ''' column and type of a source field. The constructor fills the base class's Friend fields
    ''' directly.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class AgeFieldAttribute
        Inherits BaseFieldAttribute

        ''' <summary>
        ''' Assigned only in the constructor and exposed through the read-only properties below.
        ''' </summary>
        Private _AgeSourceFieldDatabaseColumn As String
        Private _AgeSourceFieldType As Type

        <Common.Attributes.InfoConstructorAttribute()>
        Public Sub New(ByVal id As Integer, ByVal name As String, ByVal isFormula As Boolean, ByVal databaseColumn As String, ByVal categoryIndex As Integer, ByVal order As Integer, ByVal ageSourceFieldDatabaseColumn As String, ByVal ageSourceFieldType As Type)
            Me._id = id
            Me._name = name
            Me._isFormula = isFormula
            Me._databaseColumn = databaseColumn
            Me._categoryIndex = categoryIndex
            Me._order = order
            ' This field occupies one reader column.
            Me._databaseReaderColumnCount = 1
            Me._AgeSourceFieldDatabaseColumn = ageSourceFieldDatabaseColumn
            ' The type is stored as given; nothing here checks it against the source column.
            Me._AgeSourceFieldType = ageSourceFieldType
        End Sub
        ReadOnly Property AgeSourceFieldDatabaseColumn As String
            Get
                Return Me._AgeSourceFieldDatabaseColumn
            End Get
        End Property
        ReadOnly Property AgeSourceFieldType As Type
            Get
                Return Me._AgeSourceFieldType
            End Get
        End Property
    End Class

End Namespace
