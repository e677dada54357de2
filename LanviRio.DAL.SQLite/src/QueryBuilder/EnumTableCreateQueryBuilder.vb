Imports System.Data.SQLite
Imports LanviRio.Common
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
''' <summary>
''' Builds the commands that create the lookup table for one enum list if it is missing, and then
''' refill it from the list's items. They are returned in the order they must run: create, clear all
''' rows, then one parameterized insert per item. The table then holds exactly the list's current
''' items.
''' </summary>
Public Class EnumTableCreateQueryBuilder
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

  Public Function GetCreateTableQuery() As IEnumerable(Of SQLiteCommand)
    Dim Result As New List(Of SQLiteCommand)
    Dim Sb As New System.Text.StringBuilder
    Sb.AppendLine()
    Dim Com As New SQLiteCommand
    Com.CommandText = $"CREATE TABLE IF NOT EXISTS [{EnumFieldList.DatabaseTable}] (
  [Id] INTEGER NOT NULL PRIMARY KEY, 
  [Value] VARCHAR(255));
"
    Result.Add(Com)
    Result.Add(New SQLiteCommand($"DELETE FROM {EnumFieldList.DatabaseTable};"))
    For Each EnumFieldItem As IEnumFieldItem In EnumFieldList.Items
      Dim ComItem As New SQLiteCommand
      ComItem.CommandText = $"INSERT INTO {EnumFieldList.DatabaseTable} (id,value) VALUES (@id,@value);"
      ComItem.Parameters.Add("@id", DbType.Int32).Value = EnumFieldItem.Key
      ' Limit(255) keeps the value within the column's declared VARCHAR(255) width.
      ComItem.Parameters.Add("@value", DbType.String).Value = EnumFieldItem.Value.Limit(255)
      Result.Add(ComItem)
    Next
    Return Result
  End Function

End Class
End Namespace
