Imports System.Collections.Generic
Imports System.Text
Imports LanviRio.Common
Imports LanviRio.Domain.FieldDefinition
Imports LanviRio.Domain.Manifest
Imports Microsoft.Data.SqlClient

Namespace QueryBuilder
''' <summary>
''' Produces the ordered commands that create a lookup-list table and fill it with the list's
''' current items.
''' </summary>
Public Class EnumTableCreateQueryBuilder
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
	
	''' <summary>
	''' The order is CREATE TABLE, then DELETE of all rows, then one INSERT per item; the inserts
	''' depend on the table existing. SQL Server raises an error on CREATE TABLE when the table
	''' already exists.
	''' </summary>
	Public Function GetCreateTableQuery() As IEnumerable(Of SqlCommand)
		Dim Res As New List(Of SqlCommand)
		

		Dim TableSql As New StringBuilder
		TableSql.AppendLine()

		Dim CMD As New SqlCommand
		' Id is an int clustered primary key named PK_{table}, and Value is a nullable
		' nvarchar(255). The name is bracketed here but not in the DELETE and INSERT statements.
		CMD.CommandText = String.Format("CREATE TABLE [{0}](" + ControlChars.CrLf _
										+ ControlChars.Tab + "[Id] [int] NOT NULL," + ControlChars.CrLf _
										+ ControlChars.Tab + "[Value] [nvarchar](255) NULL," + ControlChars.CrLf _
										+ " CONSTRAINT [PK_{0}] PRIMARY KEY CLUSTERED " + ControlChars.CrLf _
										+ "(" + ControlChars.CrLf _
										+ ControlChars.Tab + "[Id] ASC" + ControlChars.CrLf _
										+ ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, OPTIMIZE_FOR_SEQUENTIAL_KEY = OFF) ON [PRIMARY]" + ControlChars.CrLf _
										+ ") ON [PRIMARY]" + ControlChars.CrLf, EnumFieldList.DatabaseTable)
		Res.Add(CMD)
		
		'delete all items
		Res.Add(New SqlCommand(String.Format("DELETE FROM {0};", EnumFieldList.DatabaseTable)))
		
		'add current items
		For Each Item As IEnumFieldItem In EnumFieldList.Items
			Dim CMD2 As New SqlCommand
			CMD2.CommandText = String.Format("INSERT INTO {0} (id,value) VALUES (@id,@value);", EnumFieldList.DatabaseTable)
			CMD2.Parameters.Add("@id", SqlDbType.Int).Value = Item.Key
			' The value goes through Limit(255), matching the width of the Value column.
			CMD2.Parameters.Add("@value", SqlDbType.NVarChar).Value = Item.Value.Limit(255)
			Res.Add(CMD2)
		Next
		
		Return Res
	
	End Function
	
	
End Class
End Namespace
