Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
''' <summary>
''' Reads every Id/Value pair of a lookup-list table. There is no ORDER BY, so SQL Server does not
''' guarantee the row order.
''' </summary>
Public Class EnumSelectQueryBuilder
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
	
	Public Function GetSelectQuery() As SqlCommand
		Dim CMD As New SqlCommand
		' The table name is formatted unbracketed into the text, like the other lookup-list
		' builders.
		CMD.CommandText = String.Format("SELECT Id,Value FROM {0}", EnumFieldList.DatabaseTable)
		Return CMD
	
	End Function
	
	
End Class
End Namespace
