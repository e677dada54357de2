Namespace FieldAttribute

    ''' <summary>
    ''' Abstract base for the field attributes, holding the common description of a mapped property:
    ''' id, name, database column, category index, order, reader column count and formula flag.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public MustInherit Class BaseFieldAttribute
        Inherits Attribute
        ''' <summary>
        ''' Friend, so subclasses in this assembly assign these directly in their constructors.
        ''' There is no base constructor, so any field a subclass skips keeps its default of 0,
        ''' Nothing or False.
        ''' </summary>
        Friend _id As Integer
        Friend _name As String
        Friend _databaseColumn As String
        Friend _categoryIndex As Integer
        Friend _order As Integer
        Friend _databaseReaderColumnCount As Integer
        Friend _isFormula As Boolean
        ''' <summary>
        ''' The properties are read-only, so the values are fixed once the attribute is constructed.
        ''' </summary>
        ReadOnly Property Id As Integer
            Get
                Return Me._id
            End Get
        End Property
        ReadOnly Property Name As String
            Get
                Return Me._name
            End Get
        End Property
        ReadOnly Property DatabaseColumn As String
            Get
                Return Me._databaseColumn
            End Get
        End Property
        ''' <summary>
        ''' The number of reader columns this field uses: 1 for every attribute type here except
        ''' EnumFieldAttribute, which uses 2.
        ''' </summary>
        ReadOnly Property DatabaseReaderColumnCount As Integer
            Get
                Return Me._databaseReaderColumnCount
            End Get
        End Property
        ReadOnly Property CategoryIndex As Integer
            Get
                Return Me._categoryIndex
            End Get
        End Property
        ReadOnly Property Order As Integer
            Get
                Return Me._order
            End Get
        End Property
        ReadOnly Property IsFormula As Boolean
            Get
                Return Me._isFormula
            End Get
        End Property
    End Class

End Namespace
