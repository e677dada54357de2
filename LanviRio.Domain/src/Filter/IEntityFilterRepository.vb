Namespace Filter
	''' <summary>
	''' Entity filter storage: read one by id (or try to, handing back the exception), the startup
	''' filters, save, store a column's width, replace or clear the startup filter list, and check
	''' whether ids exist.
	''' </summary>
	Public Interface IEntityFilterRepository
		Function GetBy(id As Integer) As EntityFilter
		Function TryGetBy(id As Integer, ByRef ex As Exception) As EntityFilter
		Function GetByIsStartup() As IEntityCollection(Of EntityFilter)
		Sub Save(ent As EntityFilter)
		Sub UpdateColumnWidth(cln As EntityListColumnInfo)
		Sub SaveStartupFiltersList(filters As IEnumerable(Of EntityFilter))
		Sub ClearStartupFiltersList()
		Function Exists(id As Integer) As Boolean
	End Interface
End Namespace
