''' <summary>
''' Neither Valid nor HasWarnings looks at this type, so adding one to a ValidationResult changes
''' neither flag; it only adds a rule with its message.
''' </summary>
Public Class ValidationRuleSucces
    Implements IValidationRule

    Private _MessageLocalized As String
    Private _ModuleLocalized As String

    Private _ObjectLocalized As String

    ''' <summary>
    ''' Without an access modifier this constructor is still Public, like its sibling;
    ''' ObjectLocalized stays Nothing.
    ''' </summary>
    Sub New(moduleLocalized As String, messageLocalized As String)
        _MessageLocalized = messageLocalized
        _ModuleLocalized = moduleLocalized
    End Sub

    Public Sub New(moduleLocalized As String, messageLocalized As String, ObjectLocalized As String)
        _MessageLocalized = messageLocalized
        _ModuleLocalized = moduleLocalized
        _ObjectLocalized = ObjectLocalized
    End Sub

    Public ReadOnly Property MessageLocalized As String Implements IValidationRule.MessageLocalized
        Get
            Return _MessageLocalized
        End Get
    End Property

    Public ReadOnly Property ModuleLocalized As String Implements IValidationRule.ModuleLocalized
        Get
            Return _ModuleLocalized
        End Get
    End Property

    ''' <summary>
    ''' Nothing unless the three-argument constructor supplied an object name.
    ''' </summary>
    Public ReadOnly Property ObjectLocalized As String Implements IValidationRule.ObjectLocalized
        Get
            Return _ObjectLocalized
        End Get
    End Property
End Class
