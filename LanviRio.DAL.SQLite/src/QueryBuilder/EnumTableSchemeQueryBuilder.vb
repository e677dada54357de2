Imports System.Data.SQLite
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
Public Class EnumTableSchemeQueryBuilder
  Inherits BaseQueryBuilder

  Private _EnumFieldList As EnumFieldList

  Public Sub New(ByVal manifest As IManifest, ByVal enumFieldList As EnumFieldList)
    MyBase.New(manifest)
    _EnumFieldList = enumFieldList
  End Sub

  Public ReadOnly Property EnumFieldList As EnumFieldList
    Get
      Return _EnumFieldList
    End Get
  End Property

  Public Function GetTableSchemeQuery() As SQLiteCommand
    Dim Com As New SQLiteCommand
    Com.CommandText = GetDynamicEntityTableSchemeQuery()
    Return Com
  End Function

  Public Function GetTableExistsQuery() As SQLiteCommand
    Dim Com As New SQLiteCommand
    Com.CommandText = GetTableExistsQueryCommandText()
    Com.Parameters.Add("@tableName", DbType.String).Value = EnumFieldList.DatabaseTable
    Return Com
  End Function

  Private Function GetDynamicEntityTableSchemeQuery() As String
    Dim TableName As String = EnumFieldList.DatabaseTable
    ' The name is written into the text because SQLite cannot bind a table name as a parameter.
    Return $"PRAGMA table_info({TableName})"
  End Function

End Class
End Namespace
