Namespace FieldAttribute

    ''' <summary>
    ''' Property attribute that adds a default value index and an enum list id to the common field
    ''' description.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class EnumFieldAttribute
        Inherits BaseFieldAttribute

        Private _DefaultValueIndex As Integer
        Private _EnumListId As Integer

        <Common.Attributes.InfoConstructorAttribute()>
        Public Sub New(ByVal id As Integer, ByVal name As String, ByVal isFormula As Boolean, ByVal databaseColumn As String, ByVal categoryIndex As Integer, ByVal order As Integer, ByVal defaultValueIndex As Integer, ByVal enumListId As Integer)
            Me._id = id
            Me._name = name
            Me._isFormula = isFormula
            Me._databaseColumn = databaseColumn
            Me._categoryIndex = categoryIndex
            Me._order = order
            ' Two reader columns for this field, unlike the one column of every other attribute
            ' type here.
            Me._databaseReaderColumnCount = 2
            Me._DefaultValueIndex = defaultValueIndex
            Me._EnumListId = enumListId
        End Sub
        ReadOnly Property DefaultValueIndex As Integer
            Get
                Return Me._DefaultValueIndex
            End Get
        End Property
        ReadOnly Property EnumListId As Integer
            Get
                Return Me._EnumListId
            End Get
        End Property
        ''' <summary>
        ''' Alias built from the database column: for DatabaseColumn "Status" it returns
        ''' "tbl_Status_FK", so each enum column gets its own alias.
        ''' </summary>
        Public Function GetEnumValueTableNameAlias() As String
            Return String.Format("tbl_{0}_FK", Me.DatabaseColumn)
        End Function
    End Class

End Namespace
