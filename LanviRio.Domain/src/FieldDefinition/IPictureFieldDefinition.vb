Namespace FieldDefinition
	''' <summary>
	''' Picture field definition with an auto-resize flag and limits on maximum height and width.
	''' </summary>
	Public Interface IPictureFieldDefinition : Inherits IBaseFieldDefinition
		ReadOnly Property AutoResize As Boolean
		ReadOnly Property MaximumHeight As Integer
		ReadOnly Property MaximumWidth As Integer
	End Interface
End Namespace
