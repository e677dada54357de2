''' <summary>
''' Implementers append rules to a caller-supplied ValidationResult, so several objects can share
''' one result.
''' </summary>
Public Interface IValidatable
    ''' <summary>
    ''' Validates the object to the object properties. If the object is not valid a failed validation rule is part of the result
    ''' </summary>
    Sub Validate(validationResult As ValidationResult)
End Interface
