Imports LanviRio.Common.Attributes

Namespace FieldAttribute
''' <summary>
''' This class defines the behaviour of StringFieldAttribute.
''' </summary>
<AttributeUsage(AttributeTargets.Property)> _
Public Class StringFieldAttribute
    Inherits BaseFieldAttribute

#Region "Members"
    ''' <summary>
    ''' Length limit given in the attribute declaration. It is only stored and exposed here; no
    ''' string is checked against it in this class.
    ''' </summary>
    Private _MaxLenght As Integer
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Initializes a new instance of the <see cref="StringFieldAttribute"/> class.
    ''' </summary>
    ''' <param name="id">The identifier.</param>
    ''' <param name="name">The name.</param>
    ''' <param name="isFormula">The is formula.</param>
    ''' <param name="databaseColumn">The database column.</param>
    ''' <param name="categoryIndex">The category index.</param>
    ''' <param name="order">The order.</param>
    ''' <param name="maxLenght">The maximum lenght.</param>
    <InfoConstructor()> _
  Public Sub New(ByVal id As Integer, ByVal name As String, ByVal isFormula As Boolean, ByVal databaseColumn As String, ByVal categoryIndex As Integer, ByVal order As Integer, _
                 ByVal maxLenght As Integer)
        ' As with the other field attributes, the common values fill the base's protected fields
        ' directly. They must be constant expressions because they are attribute arguments.
        Me._id = id
        Me._name = name
        Me._isFormula = isFormula
        Me._databaseColumn = databaseColumn
        Me._categoryIndex = categoryIndex
        Me._order = order

        ' Fixed at 1, matching every other field attribute shown.
        Me._databaseReaderColumnCount = 1

        ' Stored without validation, so zero or a negative length is kept unchanged.
        Me._MaxLenght = maxLenght

    End Sub

#End Region
#Region "Properties"

    ''' <summary>
    ''' Maximum lenght
    ''' </summary>
    Public ReadOnly Property MaxLenght() As Integer
        Get
            Return _MaxLenght
        End Get
    End Property


#End Region
End Class
End Namespace
