''' <summary>
''' HasWarnings on ValidationResult checks for this type while Valid ignores it, so a result can be
''' valid and still report warnings.
''' </summary>
Public Class ValidationRuleWarning
    Implements IValidationRule

    Private _MessageLocalized As String

    Private _ObjectLocalized As String
    Private _ModuleLocalized As String

    ''' <summary>
    ''' ObjectLocalized stays Nothing with this overload.
    ''' </summary>
    Public Sub New(moduleLocalized As String, messageLocalized As String)
        _MessageLocalized = messageLocalized
        _ModuleLocalized = moduleLocalized
    End Sub

    ''' <summary>
    ''' Unlike ValidationRuleFailed, no overload takes an exception, so a warning cannot carry one.
    ''' </summary>
    Public Sub New(moduleLocalized As String, messageLocalized As String, objectLocalized As String)
        _MessageLocalized = messageLocalized
        _ModuleLocalized = moduleLocalized
        _ObjectLocalized = objectLocalized
    End Sub

    Public ReadOnly Property MessageLocalized As String Implements IValidationRule.MessageLocalized
        Get
            Return _MessageLocalized
        End Get
    End Property

    ''' <summary>
    ''' Nothing unless the three-argument constructor was used.
    ''' </summary>
    Public ReadOnly Property ObjectLocalized As String Implements IValidationRule.ObjectLocalized
        Get
            Return _ObjectLocalized
        End Get
    End Property

    Public ReadOnly Property ModuleLocalized As String Implements IValidationRule.ModuleLocalized
        Get
            Return _ModuleLocalized
        End Get
    End Property
End Class
