Imports LanviRio.Common.Attributes

Namespace FieldAttribute
''' <summary>
''' This class defines the behaviour of ModifiedFieldAttribute.
''' </summary>
<AttributeUsage(AttributeTargets.Property)> _
Public Class ModifiedFieldAttribute
    Inherits BaseFieldAttribute

#Region "Constructor"
    ''' <summary>
    ''' Initializes a new instance of the <see cref="ModifiedFieldAttribute"/> class.
    ''' </summary>
    ''' <param name="id">The identifier.</param>
    ''' <param name="name">The name.</param>
    ''' <param name="isFormula">The is formula.</param>
    ''' <param name="databaseColumn">The database column.</param>
    ''' <param name="categoryIndex">The category index.</param>
    ''' <param name="order">The order.</param>
  <InfoConstructor()> _
  Public Sub New(ByVal id As Integer, ByVal name As String, ByVal isFormula As Boolean, ByVal databaseColumn As String, ByVal categoryIndex As Integer, ByVal order As Integer)
        ' Takes only the common base values. This attribute adds no members, so only its type sets
        ' it apart from the other field attributes. AttributeUsage limits it to properties, so
        ' placing it on a class or method does not compile.
        Me._id = id
        Me._name = name
        Me._isFormula = isFormula
        Me._databaseColumn = databaseColumn
        Me._categoryIndex = categoryIndex
        Me._order = order

        ' The same fixed count of 1 used by the other field attributes shown.
        Me._databaseReaderColumnCount = 1
    End Sub
#End Region

End Class
End Namespace
