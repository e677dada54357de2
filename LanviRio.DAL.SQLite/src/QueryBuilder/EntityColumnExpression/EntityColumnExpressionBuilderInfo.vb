Imports LanviRio.DAL.SQLite.Helpers
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Filter
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder.EntityColumnExpression
''' <summary>
''' Holds the two SQL fragments made for one field in a SELECT list. The select builder appends
''' ColumnColumnExpression and then ColumnAsExpression with nothing in between, so any spacing or AS
''' keyword must be inside the strings.
''' </summary>
Public Class EntityColumnExpressionBuilderInfo

  Private _ColumnColumnExpression As String

  Private _ColumnAsExpression As String

  ''' <summary>
  ''' Both values are fixed here; the class has no setters.
  ''' </summary>
  Public Sub New(ByVal columnColumnExpression As String, ByVal ColumnAsExpression As String)
    _ColumnColumnExpression = columnColumnExpression
    _ColumnAsExpression = ColumnAsExpression
  End Sub

  Public ReadOnly Property ColumnColumnExpression As String
    Get
      Return _ColumnColumnExpression
    End Get
  End Property

  Public ReadOnly Property ColumnAsExpression As String
    Get
      Return _ColumnAsExpression
    End Get
  End Property

End Class
End Namespace
