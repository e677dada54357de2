Namespace ManyToMany
''' <summary>
''' Mapping-rules for creating N:M -relationships
''' </summary>
Public Class ManyToManyDefinitionInfo
  Private _TableName As String
  ''' <summary>
  ''' Values are stored as given, with no check for Nothing or empty names. Every property is
  ''' read-only, so an instance cannot change after construction.
  ''' </summary>
  Public Sub New(ByVal tableName As String, ByVal columnNameA As String, ByVal columnNameB As String, ByVal ParentTableNameA As String, ByVal ParentTableNameB As String, ByVal ParentColumnNameA As String, ByVal ParentColumnNameB As String)
    _TableName = tableName
    _ColumnNameA = columnNameA
    _ColumnNameB = columnNameB
    _ParentTableNameA = ParentTableNameA
    _ParentTableNameB = ParentTableNameB
    _ParentColumnNameA = ParentColumnNameA
    _ParentColumnNameB = ParentColumnNameB
  End Sub

  Public ReadOnly Property TableName() As String
    Get
      Return _TableName
    End Get
  End Property

  ''' <summary>
  ''' Read-only auto-properties have hidden backing fields named with a leading underscore. The
  ''' constructor sets these through _ColumnNameA and the similar fields.
  ''' </summary>
  Public ReadOnly Property ColumnNameA() As String
  Public ReadOnly Property ColumnNameB() As String

  Public ReadOnly Property ParentTableNameA() As String
  Public ReadOnly Property ParentTableNameB() As String

  Public ReadOnly Property ParentColumnNameA() As String
  Public ReadOnly Property ParentColumnNameB() As String
End Class
End Namespace
