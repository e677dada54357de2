Partial Public Class EntityListColumnInfo

	''' <summary>
	''' Attribute names of a column element under defaultcolumns, as the editor's ManifestWriter
	''' writes them.
	''' </summary>
	Private Const CONST_ÒRDER As String = "order"
	Private Const CONST_FIELD_ID As String = "fieldid"

End Class
