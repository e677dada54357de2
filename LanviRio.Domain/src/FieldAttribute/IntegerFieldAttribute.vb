Imports LanviRio.Common
Imports LanviRio.Common.Attributes

Namespace FieldAttribute
''' <summary>
''' This class defines the behaviour of IntegerFieldAttribute.
''' </summary>
<AttributeUsage(AttributeTargets.Property)> _
Public Class IntegerFieldAttribute
    Inherits BaseFieldAttribute

#Region "Members"
    ''' <summary>
    ''' Limits passed in the attribute declaration and exposed only through the read-only properties
    ''' below. Nothing in this class compares them to each other or applies them to a value, so a
    ''' Min greater than Max is stored as given.
    ''' </summary>
    Private _Min As Integer
    Private _Max As Integer
#End Region

#Region "Constructor"

    ''' <summary>
    ''' Initializes a new instance of the <see cref="IntegerFieldAttribute"/> class.
    ''' </summary>
    ''' <param name="id">The identifier.</param>
    ''' <param name="name">The name.</param>
    ''' <param name="isFormula">The is formula.</param>
    ''' <param name="databaseColumn">The database column.</param>
    ''' <param name="categoryIndex">The category index.</param>
    ''' <param name="order">The order.</param>
    ''' <param name="min">The min.</param>
    ''' <param name="max">The max.</param>
    <InfoConstructor()> _
  Public Sub New(ByVal id As Integer, ByVal name As String, ByVal isFormula As Boolean, ByVal databaseColumn As String, ByVal categoryIndex As Integer, ByVal order As Integer, _
                 ByVal min As Integer, ByVal max As Integer)
        ' Attribute arguments must be compile-time constants, so every value here comes from the
        ' property's declaration. The base's protected fields are filled directly because no base
        ' constructor is called with them.
        Me._id = id
        Me._name = name
        Me._isFormula = isFormula
        Me._databaseColumn = databaseColumn
        Me._categoryIndex = categoryIndex
        Me._order = order

        ' Fixed at 1 rather than taken from a parameter, the same as in every other field
        ' attribute shown.
        Me._databaseReaderColumnCount = 1


        ' Kept exactly as passed. Negative values and Integer.MinValue or Integer.MaxValue are all
        ' accepted.
        Me._Min = min
        Me._Max = max
    End Sub

#End Region
#Region "Properties"
    ''' <summary>
    ''' Min
    ''' </summary>
    Public ReadOnly Property Min() As Integer
        Get
            Return _Min
        End Get
    End Property


    ''' <summary>
    ''' Max
    ''' </summary>
    Public ReadOnly Property Max() As Integer
        Get
            Return _Max
        End Get
    End Property

#End Region
End Class
End Namespace
