''' <summary>
''' Holds a key code and three modifier flags, each in its own field. Nothing here combines the
''' flags into KeyCode or checks them against it.
''' </summary>
Public Class KeyPressInfo

	Private _KeyCode As Keys
	Private _Control As Boolean
	Private _Shift As Boolean
	Private _Alt As Boolean

	Public Property KeyCode() As Keys
		Get
			Return _KeyCode
		End Get
		Set(ByVal value As Keys)
			_KeyCode = value
		End Set
	End Property

	Public Property Control() As Boolean
		Get
			Return _Control
		End Get
		Set(ByVal value As Boolean)
			_Control = value
		End Set
	End Property

	Public Property Shift() As Boolean
		Get
			Return _Shift
		End Get
		Set(ByVal value As Boolean)
			_Shift = value
		End Set
	End Property

	Public Property Alt() As Boolean
		Get
			Return _Alt
		End Get
		Set(ByVal value As Boolean)
			_Alt = value
		End Set
	End Property

End Class
