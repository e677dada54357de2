''' <summary>
''' Checks an opened database against its manifest (tables, columns, enum lists, field ids) and
''' adds the results to a ValidationResult.
''' </summary>
Public Interface IDatabaseValidation
	Inherits Common.IValidatable
End Interface
