Imports LanviRio.Domain.Dirty
Imports System.ComponentModel

''' <summary>
''' Collection of dirty-trackable items that reports changes to the collection and to its items,
''' adds ranges, can hold back property-change notifications, and exposes removed items.
''' </summary>
Public Interface IEntityCollection(Of T As IDirtyBase)
	Inherits ICollection(Of T), INotifyPropertyChanged, IDisposable

	Event CollectionChanged(sender As Object, e As EventArgs)
	Event MarkedDirty(sender As Object, e As EventArgs)
	Event MarkedClean(sender As Object, e As EventArgs)
	Event ItemPropertyChanged As PropertyChangedEventHandler
	Event ItemMarkedDirty(sender As Object, e As EventArgs)

	ReadOnly Property IsDirty As Boolean
	Property SusspressOnPropertyChangedEvents As Boolean

	Overloads Sub AddRange(items As IEnumerable(Of T))

	Overloads Sub MarkClean()
	''' <summary>
	''' includeItems chooses whether the contained items are marked clean together with the
	''' collection.
	''' </summary>
	Overloads Sub MarkClean(includeItems As Boolean)

	Overloads Sub MarkDirty()

	Function RemovedItems() As IEnumerable(Of T)
End Interface
