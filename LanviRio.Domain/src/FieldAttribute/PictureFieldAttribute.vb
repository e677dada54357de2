Imports LanviRio.Common.Attributes

Namespace FieldAttribute
''' <summary>
''' This class defines the behaviour of PictureFieldAttribute.
''' </summary>
<AttributeUsage(AttributeTargets.Property)> _
Public Class PictureFieldAttribute
    Inherits BaseFieldAttribute


#Region "Members"
    ''' <summary>
    ''' Sizing settings fixed when the attribute is constructed. Both are exposed read-only and
    ''' never changed afterwards.
    ''' </summary>
    Private _AutoResize As Boolean
    Private _MaximumSize As System.Drawing.Size
#End Region

#Region "Constructor"

    ''' <summary>
    ''' Initializes a new instance of the <see cref="PictureFieldAttribute"/> class.
    ''' </summary>
    ''' <param name="id">The identifier.</param>
    ''' <param name="name">The name.</param>
    ''' <param name="isFormula">The is formula.</param>
    ''' <param name="databaseColumn">The database column.</param>
    ''' <param name="categoryIndex">The category index.</param>
    ''' <param name="order">The order.</param>
    ''' <param name="autoResize">The auto resize.</param>
    ''' <param name="maximumWidth">Width of the maximum.</param>
    ''' <param name="maximumHeight">Height of the maximum.</param>
    <InfoConstructor()> _
  Public Sub New(ByVal id As Integer, ByVal name As String, ByVal isFormula As Boolean, ByVal databaseColumn As String, ByVal categoryIndex As Integer, ByVal order As Integer, _
                 ByVal autoResize As Boolean, ByVal maximumWidth As Integer, ByVal maximumHeight As Integer)
        ' Attribute arguments must be constants, so all of these values come from the decorated
        ' property's declaration.
        Me._id = id
        Me._name = name
        Me._isFormula = isFormula
        Me._databaseColumn = databaseColumn
        Me._categoryIndex = categoryIndex
        Me._order = order

        Me._databaseReaderColumnCount = 1

        Me._AutoResize = autoResize
        ' System.Drawing.Size is not an allowed attribute parameter type, so width and height
        ' arrive as two Integers and are combined here. There is no range check, so zero or
        ' negative sizes are stored as given.
        Me._MaximumSize = New System.Drawing.Size(maximumWidth, maximumHeight)

    End Sub

#End Region
#Region "Properties"
    Public ReadOnly Property AutoResize() As Boolean
        Get
            Return _AutoResize
        End Get
    End Property

    ''' <summary>
    ''' Size is a structure, so each read returns a copy. A caller cannot change the stored maximum
    ''' through the value it gets back.
    ''' </summary>
    Public ReadOnly Property MaximumSize() As System.Drawing.Size
        Get
            Return _MaximumSize
        End Get
    End Property

#End Region

End Class
End Namespace
