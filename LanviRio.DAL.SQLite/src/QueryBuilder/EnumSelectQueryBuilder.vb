Imports System.Data.SQLite
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest

Namespace QueryBuilder
''' <summary>
''' Builds the command that reads every Id and Value pair from the lookup table of one enum list,
''' using the columns the create builder defines. There is no ORDER BY, so the row order is not
''' specified.
''' </summary>
Public Class EnumSelectQueryBuilder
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

  Public Function GetSelectQuery() As SQLiteCommand
    Dim Com As New SQLiteCommand
    Com.CommandText = $"SELECT Id,Value FROM {EnumFieldList.DatabaseTable}"
    Return Com
  End Function

End Class
End Namespace
