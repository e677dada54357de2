#Region "Imports"
Imports System.ComponentModel
Imports LanviRio.Domain.Dirty
#End Region

''' <summary>
''' EntityCollection
''' </summary>
''' <typeparam name="T"></typeparam>
''' <remarks></remarks>
Public Class EntityCollection(Of T As IDirtyBase)
	Implements IEntityCollection(Of T)

#Region "Constructor"

	''' <summary>
	''' Initializes a new instance of the <see cref="EntityCollection(Of T)" /> class.
	''' </summary>
	Public Sub New()
		' Events start enabled. The flag gates CollectionChanged, ItemPropertyChanged and
		' ItemMarkedDirty, but never the collection's own dirty marking.
		SusspressOnPropertyChangedEvents = False
	End Sub



#End Region

#Region "Events"

	''' <summary>
	''' Occurs when [collection changed].
	''' </summary>
	Public Event CollectionChanged As IEntityCollection(Of T).CollectionChangedEventHandler Implements IEntityCollection(Of T).CollectionChanged
	''' <summary>
	''' Occurs when [item property changed].
	''' </summary>
	Public Event ItemPropertyChanged As PropertyChangedEventHandler Implements IEntityCollection(Of T).ItemPropertyChanged, INotifyPropertyChanged.PropertyChanged
	''' <summary>
	''' Occurs when [item marked dirty].
	''' </summary>
	Public Event ItemMarkedDirty As IEntityCollection(Of T).ItemMarkedDirtyEventHandler Implements IEntityCollection(Of T).ItemMarkedDirty
	''' <summary>
	''' Occurs when [marked dirty].
	''' </summary>
	Public Event MarkedDirty As IEntityCollection(Of T).MarkedDirtyEventHandler Implements IEntityCollection(Of T).MarkedDirty
	''' <summary>
	''' Raised when MarkClean moves the collection from dirty to clean.
	''' </summary>
	Public Event MarkedClean As IEntityCollection(Of T).MarkedCleanEventHandler Implements IEntityCollection(Of T).MarkedClean

#End Region


#Region "Properties"

	''' <summary>
	''' Gets the total number of items held by the collection
	''' </summary>
	''' <value>The count.</value>
	Public ReadOnly Property Count As Integer Implements ICollection(Of T).Count
		Get
			Return baseCollection.Count
		End Get
	End Property
	''' <summary>
	''' Gets or sets a value indicating whether [suspress on property changed events].
	''' </summary>
	Public Property SusspressOnPropertyChangedEvents As Boolean Implements IEntityCollection(Of T).SusspressOnPropertyChangedEvents

	Private _isDirty As Boolean

	Public Property IsDirty As Boolean Implements IEntityCollection(Of T).IsDirty
		Get
			Return _isDirty
		End Get
		Private Set(newState As Boolean)
			' Same transition rule as DirtyBase: after the first MarkDirty, further MarkDirty
			' calls raise nothing until MarkClean runs.
			Dim oldState As Boolean = _isDirty
			_isDirty = newState

			'Note this test is explicity placed after the assignment. 
			'We do not want to consider an object not dirty until after the marking
			If oldState <> _isDirty Then
				'Enforce the condition that we only raise events following state changes
				If (_isDirty) Then
					RaiseEvent MarkedDirty(Me, New EventArgs())
				Else
					RaiseEvent MarkedClean(Me, New EventArgs())
				End If
			End If
		End Set
	End Property

#End Region

#Region "Lifetime Events - Add, Remove, Clear, Contains"

	''' <summary>
	''' Adds the specified item.
	''' </summary>
	''' <param name="item">The item.</param>
	Public Sub Add(item As T) Implements ICollection(Of T).Add
		' Nothing is ignored, with no add, no dirty mark and no event. Duplicates are
		' accepted, and each copy attaches another pair of handlers, so its events are
		' forwarded once per copy.
		If item IsNot Nothing Then
			baseCollection.Add(item)
			' Item PropertyChanged and MarkedDirty are forwarded through this collection's
			' events. Item MarkedClean is not subscribed.
			AddHandler item.PropertyChanged, AddressOf OnItemPropertyChanged
			AddHandler item.MarkedDirty, AddressOf OnItemDirtyChanged
			' Marks the collection dirty first, then raises CollectionChanged unless events
			' are suppressed.
			OnCollectionChanged()
		End If
	End Sub

	Public Sub AddRange(items As IEnumerable(Of T)) Implements IEntityCollection(Of T).AddRange
		' Each element goes through Add, so Nothing entries are skipped and one
		' CollectionChanged fires per added item. For example, three items raise it three
		' times.
		For Each item In items
			Add(item)
		Next
	End Sub
	''' <summary>
	''' Removes the specified item.
	''' </summary>
	''' <param name="item">The item.</param>
	''' <returns></returns>
	Public Function Remove(item As T) As Boolean Implements ICollection(Of T).Remove
		' Membership is decided by List.Contains, which uses the item's Equals rather than
		' reference identity.
		If item IsNot Nothing AndAlso baseCollection.Contains(item) Then
			RemoveHandler item.PropertyChanged, AddressOf OnItemPropertyChanged
			RemoveHandler item.MarkedDirty, AddressOf OnItemDirtyChanged
			' Removed items are kept until MarkClean clears them, so callers can see what was
			' deleted since the last clean.
			baseRemovedItems.Add(item)
			baseCollection.Remove(item)
			OnCollectionChanged()
			Return True
		Else
			' Nothing or a non-member returns False, with no dirty mark and no event.
			Return False
		End If
	End Function
	''' <summary>
	''' Clears this instance.
	''' </summary>
	Public Sub Clear() Implements ICollection(Of T).Clear
		' Handlers must be detached before the list is emptied, because RemoveHandlers walks
		' baseCollection.
		RemoveHandlers()
		' Every current item counts as removed. Clearing an empty collection still marks it
		' dirty and raises CollectionChanged.
		baseRemovedItems.AddRange(baseCollection)
		baseCollection.Clear()
		OnCollectionChanged()
	End Sub
	Private Sub RemoveHandlers()
		For Each Item In baseCollection
			RemoveHandler Item.PropertyChanged, AddressOf OnItemPropertyChanged
			RemoveHandler Item.MarkedDirty, AddressOf OnItemDirtyChanged
		Next
	End Sub
	''' <summary>
	''' Determines whether [contains] [the specified item].
	''' </summary>
	''' <param name="item">The item.</param>
	''' <returns>
	'''   <c>true</c> if [contains] [the specified item]; otherwise, <c>false</c>.
	''' </returns>
	Public Function Contains(item As T) As Boolean Implements ICollection(Of T).Contains
		Return baseCollection.Contains(item)
	End Function
	''' <summary>
	''' Copies to.
	''' </summary>
	''' <param name="array">The array.</param>
	''' <param name="arrayIndex">Index of the array.</param>
	Public Sub CopyTo(array() As T, arrayIndex As Integer) Implements ICollection(Of T).CopyTo
		' Same rules as List.CopyTo: the target array must have room from arrayIndex onward
		' for Count items.
		baseCollection.CopyTo(array, arrayIndex)
	End Sub

	Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of T).IsReadOnly
		Get
			Return False
		End Get
	End Property


	Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
		Return baseCollection.GetEnumerator()
	End Function

	''' <summary>
	''' Non-generic enumeration delegates to the generic enumerator, so both walk
	''' baseCollection.
	''' </summary>
	Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
		Return GetEnumerator()
	End Function

	Public Function RemovedItems() As IEnumerable(Of T) Implements IEntityCollection(Of T).RemovedItems
		' Returns the internal list itself rather than a copy. It grows on Remove and Clear
		' and is emptied by MarkClean.
		Return baseRemovedItems
	End Function


#End Region

#Region "Event Helpers"

	''' <summary>
	''' Raises the <see cref="E:CollectionChanged" /> event.
	''' </summary>
	Protected Sub OnCollectionChanged()
		'Ensure the childCollection is marked as dirty.
		MarkDirty()
		' The MarkDirty call above runs even when events are suppressed, so a silent change is
		' still recorded in IsDirty.
		If SusspressOnPropertyChangedEvents = False Then
			RaiseEvent CollectionChanged(Me, New EventArgs())
		End If
	End Sub

	''' <summary>
	''' Handles the itemPropertyChanged event of the item control.
	''' In Turn the owning collection then raises an itemPropertyChanged event bubbled up from the contained item
	''' </summary>
	''' <param name="sender">The sender.</param>
	''' <param name="e">The <see cref="System.ComponentModel.PropertyChangedEventArgs" /> instance containing the event data.</param>
	Protected Sub OnItemPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
		If SusspressOnPropertyChangedEvents = False Then
			' The original item is passed on as sender, so listeners can tell which item
			' changed. The event args are rebuilt with the same property name.
			RaiseEvent ItemPropertyChanged(sender, New PropertyChangedEventArgs(e.PropertyName))
		End If
	End Sub

	''' <summary>
	''' Handles the itemDirtyChanged event of the item control.
	''' </summary>
	''' <param name="sender">The sender.</param>
	''' <param name="e">The <see cref="System.EventArgs" /> instance containing the event data.</param>
	Protected Sub OnItemDirtyChanged(sender As Object, e As EventArgs)
		' Items raise MarkedDirty only on their clean-to-dirty transition, so this fires once
		' per item until that item is cleaned. The collection's own IsDirty is not changed
		' here.
		If SusspressOnPropertyChangedEvents = False Then
			RaiseEvent ItemMarkedDirty(sender, New EventArgs())
		End If
	End Sub

#End Region
#Region "Dirty Implementation"

	''' <summary>
	''' Marks the dirty.
	''' </summary> 
	Public Sub MarkDirty() Implements IEntityCollection(Of T).MarkDirty
		IsDirty = True
	End Sub
	''' <summary>
	''' Marks the clean.
	''' </summary>
	Public Sub MarkClean() Implements IEntityCollection(Of T).MarkClean
		' The parameterless form leaves each item's dirty state untouched.
		MarkClean(False)
	End Sub
	Public Sub MarkClean(includeItems As Boolean) Implements IEntityCollection(Of T).MarkClean
		' Forgets removed items first, so RemovedItems is empty after any clean.
		baseRemovedItems.Clear()
		If includeItems Then
			' With includeItems set, each current item is cleaned and raises its own
			' MarkedClean if it was dirty. Items already removed are not touched.
			For Each item As T In Me
				item.MarkClean()
			Next
		End If
		' Raises MarkedClean only if the collection was dirty.
		IsDirty = False
	End Sub


#End Region
#Region "IDisposable Support"
	Private disposedValue As Boolean
	''' <summary>
	''' The disposedValue check makes repeated calls do nothing.
	''' </summary>
	Protected Overridable Sub Dispose(disposing As Boolean)
		If Not Me.disposedValue Then
			If disposing Then
				' Detaches item handlers before clearing, because RemoveHandlers iterates
				' baseCollection.
				RemoveHandlers()
				baseCollection.Clear()
				baseRemovedItems.Clear()
				baseCollection = Nothing
				baseRemovedItems = Nothing
			End If

		End If
		Me.disposedValue = True
	End Sub
	Public Sub Dispose() Implements IDisposable.Dispose
		Dispose(True)

	End Sub
#End Region

#Region "Variables"

	''' <summary>
	''' Live items in insertion order. Count, Contains, CopyTo and enumeration all read this
	''' list.
	''' </summary>
	Private baseCollection As New List(Of T)
	''' <summary>
	''' Items taken out by Remove or Clear since the last MarkClean.
	''' </summary>
	Private baseRemovedItems As New List(Of T)

#End Region

End Class
