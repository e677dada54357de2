Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
''' <summary>
''' Builds a DROP TABLE for the lookup-list table. The name is formatted unbracketed into the text,
''' and SQL Server raises an error if the table does not exist.
''' </summary>
Public Class EnumTableDropQueryBuilder
	Inherits BaseQueryBuilder
	
	Private _EnumFieldList As EnumFieldList
		Public ReadOnly Property EnumFieldList As EnumFieldList
			Get
				Return _EnumFieldList
			End Get
		End Property
	
	Public Sub New(ByVal manifest As IManifest, ByVal enumFieldList As EnumFieldList)
		MyBase.New(manifest)
		_EnumFieldList = enumFieldList
	End Sub
	
	Public Function GetDropQuery() As SqlCommand
		Dim CMD As New SqlCommand
		CMD.CommandText = String.Format("DROP TABLE {0}", EnumFieldList.DatabaseTable)
		Return CMD
	
	End Function
	
	
End Class
End Namespace
