Imports LanviRio.Common.Attributes

Namespace FieldAttribute
''' <summary>
''' This class defines the behaviour of TextFieldAttribute.
''' </summary>
<AttributeUsage(AttributeTargets.Property)> _
Public Class TextFieldAttribute
    Inherits BaseFieldAttribute

#Region "Members"
    ''' <summary>
    ''' Length limit for the text, stored as given. As with the other field attributes, nothing in
    ''' this class enforces it.
    ''' </summary>
    Private _MaxLenght As Integer
    ''' <summary>
    ''' Height for the editor, kept separately from the length limit. It is exposed read-only and
    ''' not checked for zero or negative values.
    ''' </summary>
    Private _EditorHeight As Integer
#End Region

#Region "Constructor"

    ''' <summary>
    ''' Initializes a new instance of the <see cref="TextFieldAttribute"/> class.
    ''' </summary>
    ''' <param name="id">The identifier.</param>
    ''' <param name="name">The name.</param>
    ''' <param name="isFormula">The is formula.</param>
    ''' <param name="databaseColumn">The database column.</param>
    ''' <param name="categoryIndex">The category index.</param>
    ''' <param name="order">The order.</param>
    ''' <param name="maxLenght">The maximum lenght.</param>
    ''' <param name="editorHeight">The editor height.</param>
    <InfoConstructor()> _
  Public Sub New(ByVal id As Integer, ByVal name As String, ByVal isFormula As Boolean, ByVal databaseColumn As String, ByVal categoryIndex As Integer, ByVal order As Integer, _
                 ByVal maxLenght As Integer, ByVal editorHeight As Integer)
        ' Common values go straight into the base's protected fields. Like every attribute
        ' argument, they must be compile-time constants.
        Me._id = id
        Me._name = name
        Me._isFormula = isFormula
        Me._databaseColumn = databaseColumn
        Me._categoryIndex = categoryIndex
        Me._order = order

        ' The same fixed count of 1 used by all the field attributes shown.
        Me._databaseReaderColumnCount = 1

        Me._MaxLenght = maxLenght
        ' Both extra values are stored without range checks, exactly as the attribute declaration
        ' supplies them.
        Me._EditorHeight = editorHeight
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

    ''' <summary>
    ''' Editor height
    ''' </summary>
    Public ReadOnly Property EditorHeight() As Integer
        Get
            Return _EditorHeight
        End Get
    End Property
#End Region

End Class
End Namespace
