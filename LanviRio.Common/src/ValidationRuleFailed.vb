''' <summary>
''' ValidationResult checks for this concrete type, so adding one to a result makes Valid False;
''' warnings and successes never do.
''' </summary>
Public Class ValidationRuleFailed
    Implements IValidationRule

    Private _MessageLocalized As String
    Private _ObjectLocalized As String
    Private _ModuleLocalized As String
    Private _InnerException As Exception

    ''' <summary>
    ''' Object name and inner exception stay Nothing with this overload.
    ''' </summary>
    Public Sub New(moduleLocalized As String, messageLocalized As String)
        _MessageLocalized = messageLocalized
        _ModuleLocalized = moduleLocalized
    End Sub

    ''' <summary>
    ''' The type of the third argument picks this overload over the object-name one; here
    ''' ObjectLocalized stays Nothing.
    ''' </summary>
    Public Sub New(moduleLocalized As String, messageLocalized As String, innerException As Exception)
        _MessageLocalized = messageLocalized
        _ModuleLocalized = moduleLocalized
        _InnerException = innerException
    End Sub

    Public Sub New(moduleLocalized As String, messageLocalized As String, objectLocalized As String)
        _MessageLocalized = messageLocalized
        _ModuleLocalized = moduleLocalized
        _ObjectLocalized = objectLocalized
    End Sub

    ''' <summary>
    ''' The only overload that fills every field; the object name comes before the exception in the
    ''' argument order.
    ''' </summary>
    Public Sub New(moduleLocalized As String, messageLocalized As String, objectLocalized As String, innerException As Exception)
        _MessageLocalized = messageLocalized
        _ModuleLocalized = moduleLocalized
        _InnerException = innerException
        _ObjectLocalized = objectLocalized
    End Sub

    Public ReadOnly Property MessageLocalized As String Implements IValidationRule.MessageLocalized
        Get
            Return _MessageLocalized
        End Get
    End Property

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

    ''' <summary>
    ''' Not part of IValidationRule, so code holding only the interface must cast to
    ''' ValidationRuleFailed to read it; it is Nothing unless an exception overload was used.
    ''' </summary>
    Public ReadOnly Property InnerException As Exception
        Get
            Return _InnerException
        End Get
    End Property
End Class
