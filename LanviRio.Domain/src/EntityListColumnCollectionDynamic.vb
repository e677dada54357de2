#Region "Imports"

Imports System.ComponentModel
Imports LanviRio.Domain.Dirty

#End Region
''' <summary>
''' EntityListColumnCollectionDynamic
''' </summary>
''' <remarks></remarks>
Public Class EntityListColumnCollectionDynamic
	Inherits DirtyBase

#Region "Constructors"

	''' <summary>
	''' Initializes a new instance of the <see cref="EntityListColumnCollectionDynamic" /> class.
	''' </summary>
	Public Sub New()
	End Sub
#End Region


#Region "Properties"

	''' <summary>
	''' Gets the columns list.
	''' </summary>
	''' <value>The columns list.</value>
	Public ReadOnly Property ColumnsList As EntityCollection(Of EntityListColumnInfo)
		Get
			' Returns the collection itself, so callers add and remove columns on it directly.
			' Those changes reach this object through the CollectionChanged handler below.
			Return _columnsList
		End Get
	End Property

	''' <summary>
	''' Gets or sets the sort column.
	''' </summary>
	''' <value>The sort column.</value>
	Public Property SortColumn As EntityListColumnInfo
		Get
			Return _sortColumn
		End Get
		Set(value As EntityListColumnInfo)
			' Contains goes by EntityListColumnInfo.Equals, meaning the same instance or the
			' same Field. Nothing is accepted and clears the sort column.
			If (value IsNot Nothing AndAlso Not _columnsList.Contains(value)) Then Throw New Exception("Given SortColumn is not present in ColumnList")
			_sortColumn = value
			OnPropertyChanged("SortColumn")
			' Every assignment marks the object dirty, even when the value is unchanged.
			MarkDirty()
		End Set
	End Property

	''' <summary>
	''' Gets or sets the sort order.
	''' </summary>
	''' <value>The sort order.</value>
	Public Property SortOrder As ListSortDirection
		Get
			Return _sortOrder
		End Get
		Set(value As ListSortDirection)
			_sortOrder = value
			OnPropertyChanged("SortOrder")
			MarkDirty()
		End Set
	End Property

	''' <summary>
	''' Gets or sets the row height.
	''' </summary>
	''' <value>The row height.</value>
	Public Property RowHeight As Integer
		Get
			Return _rowHeight
		End Get
		Set(value As Integer)
			_rowHeight = value
			OnPropertyChanged("RowHeight")
			MarkDirty()
		End Set
	End Property
#End Region
#Region "Functions"

	Public Function ToStaticColumnCollection() As EntityListColumnCollectionStatic

		' ToList builds a new list, but it holds the same column instances as ColumnsList.
		Return New EntityListColumnCollectionStatic(ColumnsList.ToList,
													SortColumn,
													SortOrder,
													RowHeight)

	End Function

#End Region

#Region "Event Handlers"

	''' <summary>
	''' Handles the CollectionChanged event of the _columnsList control.
	''' </summary>
	''' <param name="sender">The source of the event.</param>
	''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
	Private Sub _columnsList_CollectionChanged(sender As Object, e As EventArgs) Handles _columnsList.CollectionChanged
		'validate SortCol
		ValidateSortColumn()
		' Column list changes dirty this object too. This handler runs only when the
		' collection's events are not suppressed, so a suppressed change skips the sort column
		' check.
		MarkDirty()
	End Sub
#End Region

#Region "Functions"

	''' <summary>
	''' Keeps SortColumn pointing at a member. If the current column is no longer in the list,
	''' it falls back to the first column, or to Nothing when the list is empty. For example,
	''' with columns A, B and C sorted by B, removing B makes A the sort column. No
	''' PropertyChanged is raised for this switch.
	''' </summary>
	Private Sub ValidateSortColumn()
		Dim Found As Boolean = False
		If _sortColumn IsNot Nothing Then
			For Each col In _columnsList
				' Uses Equals, like the check in the SortColumn setter.
				If _sortColumn.Equals(col) Then
					Found = True
				End If
			Next
		End If

		If Not Found Then
			If _columnsList.Any Then
				_sortColumn = _columnsList.First
			Else
				_sortColumn = Nothing
			End If
		End If
	End Sub

#End Region

#Region "Variables"

	Private WithEvents _columnsList As New EntityCollection(Of EntityListColumnInfo)
	Private _sortColumn As EntityListColumnInfo
	Private _sortOrder As ListSortDirection = ListSortDirection.Ascending
	''' <summary>
	''' Defaults are an ascending sort and a row height of 15.
	''' </summary>
	Private _rowHeight As Integer = 15

#End Region

End Class
