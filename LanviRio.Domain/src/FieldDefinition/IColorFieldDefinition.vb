Namespace FieldDefinition
	''' <summary>
	''' Color field definition whose only addition is a default System.Drawing.Color.
	''' </summary>
	Public Interface IColorFieldDefinition : Inherits IBaseFieldDefinition
		ReadOnly Property DefaultValue As System.Drawing.Color
	End Interface
End Namespace
