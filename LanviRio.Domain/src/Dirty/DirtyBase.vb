Imports System.ComponentModel
Namespace Dirty
	''' <summary>
	''' Dirty Change Notifier Class
	''' </summary>
	''' <remarks></remarks>
	Public Class DirtyBase
		Implements IDirtyBase, INotifyPropertyChanged

		''' <summary>
		''' Initializes a new instance of the <see cref="DirtyBase" /> class.
		''' </summary>
		Public Sub New()
			' Starts with notifications enabled. Only OnPropertyChanged reads this flag, so
			' MarkedDirty and MarkedClean still fire when it is True.
			SusspressOnPropertyChangedEvents = False
		End Sub

		''' <summary>
		''' Occurs when [property changed].
		''' </summary>
		Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

		''' <summary>
		''' Occurs when [marked dirty].
		''' </summary>
		Public Event MarkedDirty As IDirtyBase.MarkedDirtyEventHandler Implements IDirtyBase.MarkedDirty

		''' <summary>
		''' Occurs when [marked clean].
		''' </summary>
		Public Event MarkedClean As IDirtyBase.MarkedCleanEventHandler Implements IDirtyBase.MarkedClean

		''' <summary>
		''' Gets or sets a value indicating whether [suspress on property changed events].
		''' </summary>
		''' <value>
		'''   <c>true</c> if [suspress on property changed events]; otherwise, <c>false</c>.
		''' </value>
		<System.ComponentModel.Browsable(False)> Public Property SusspressOnPropertyChangedEvents As Boolean

		''' <summary>
		''' Backing field, written only through the private IsDirty setter so that every change
		''' passes the transition check there.
		''' </summary>
		Private _isDirty As Boolean

		''' <summary>
		''' Gets a value indicating whether this instance is dirty.
		''' </summary>
		''' <value><c>true</c> if this instance is dirty; otherwise, <c>false</c>.</value>
		<System.ComponentModel.Browsable(False)> Public Property IsDirty As Boolean Implements IDirtyBase.IsDirty
			Get
				Return _isDirty
			End Get
			Private Set(newState As Boolean)
				' Keeping the old state lets the setter raise an event only on a real transition.
				' For example, calling MarkDirty twice raises MarkedDirty once.
				Dim oldState As Boolean = _isDirty
				_isDirty = newState

				'Note this test is explicity placed after the assignment. 
				'We do not want to consider an object not dirty until after the marking
				If oldState <> _isDirty Then
					'Enforce the condition that we only raise events following state changes
					If (_isDirty) Then
						' Handlers already see IsDirty as True here, because the field was
						' assigned before the event is raised.
						RaiseEvent MarkedDirty(Me, New EventArgs())
					Else
						RaiseEvent MarkedClean(Me, New EventArgs())
					End If
				End If
			End Set
		End Property

		''' <summary>
		''' Raises the <see cref="E:PropertyChanged" /> event.
		''' </summary>
		''' <param name="name">The name.</param>
		Protected Sub OnPropertyChanged(<System.Runtime.CompilerServices.CallerMemberName> Optional ByVal name As String = Nothing)
			' A suppressed notification is dropped, not queued, so clearing the flag later does
			' not replay it.
			If SusspressOnPropertyChangedEvents = False Then
				RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(name))
			End If
		End Sub
		''' <summary>
		''' Marks the dirty.
		''' </summary>
		Public Overridable Sub MarkDirty() Implements IDirtyBase.MarkDirty
			' Overridable: an override that does not call MyBase.MarkDirty bypasses the private
			' setter and raises no MarkedDirty.
			IsDirty = True
		End Sub
		''' <summary>
		''' Marks the clean.
		''' </summary>
		Public Overridable Sub MarkClean() Implements IDirtyBase.MarkClean
			' Raises MarkedClean only if the object was dirty, so calling this on a clean object
			' is silent.
			IsDirty = False
		End Sub

	End Class
End Namespace
