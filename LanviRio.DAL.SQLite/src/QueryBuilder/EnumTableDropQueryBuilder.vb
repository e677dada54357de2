Imports System.Data.SQLite
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
''' <summary>
''' Builds a DROP TABLE command for the lookup table of one enum list. The table name is placed
''' directly in the SQL text, and since there is no IF EXISTS, SQLite raises an error when the table
''' is absent.
''' </summary>
Public Class EnumTableDropQueryBuilder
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

  Public Function GetDropQuery() As SQLiteCommand
    Dim Com As New SQLiteCommand
    Com.CommandText = $"DROP TABLE {EnumFieldList.DatabaseTable}"
    Return Com
  End Function

End Class
End Namespace
