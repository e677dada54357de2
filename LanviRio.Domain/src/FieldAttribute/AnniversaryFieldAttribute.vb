Namespace FieldAttribute

    ''' <summary>
    ''' Property attribute that carries the common field description and, in addition, the database
    ''' column and type of a source field. It is filled the same way as the other field attributes.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class AnniversaryFieldAttribute
        Inherits BaseFieldAttribute

        ''' <summary>
        ''' Assigned only in the constructor and exposed read-only below.
        ''' </summary>
        Private _AnniversarySourceFieldDatabaseColumn As String
        Private _AnniversarySourceFieldType As Type

        <Common.Attributes.InfoConstructorAttribute()>
        Public Sub New(ByVal id As Integer, ByVal name As String, ByVal isFormula As Boolean, ByVal databaseColumn As String, ByVal categoryIndex As Integer, ByVal order As Integer, ByVal anniversarySourceFieldDatabaseColumn As String, ByVal anniversarySourceFieldType As Type)
            Me._id = id
            Me._name = name
            Me._isFormula = isFormula
            Me._databaseColumn = databaseColumn
            Me._categoryIndex = categoryIndex
            Me._order = order
            ' This field occupies one reader column, the same as most attribute types;
            ' EnumFieldAttribute uses two.
            Me._databaseReaderColumnCount = 1
            Me._AnniversarySourceFieldDatabaseColumn = anniversarySourceFieldDatabaseColumn
            Me._AnniversarySourceFieldType = anniversarySourceFieldType
        End Sub
        ReadOnly Property AnniversarySourceFieldDatabaseColumn As String
            Get
                Return Me._AnniversarySourceFieldDatabaseColumn
            End Get
        End Property
        ReadOnly Property AnniversarySourceFieldType As Type
            Get
                Return Me._AnniversarySourceFieldType
            End Get
        End Property
    End Class

End Namespace
