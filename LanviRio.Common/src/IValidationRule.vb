''' <summary>
''' Created by the class for validation (inputs, ...). Every object validation collects failed rules
''' </summary>
Public Interface IValidationRule
    ''' <summary>
    ''' A localized message which says what it is not in order
    ''' </summary>
    ReadOnly Property ModuleLocalized As String
    ''' <summary>
    ''' Nothing when an implementer was built without an object argument.
    ''' </summary>
    ReadOnly Property ObjectLocalized As String
    ''' <summary>
    ''' The rule's text; its kind, failed, warning or success, comes only from the concrete type.
    ''' </summary>
    ReadOnly Property MessageLocalized As String
End Interface
