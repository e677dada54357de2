''' <summary>
''' Progress event data like ProgressChangedEventArgs but with a Double percentage, so
''' fractional progress such as 12.5 can be reported. The value is neither validated nor
''' clamped, and UserState carries any caller object unchanged.
''' </summary>
Public Class ProgressChangedDoubleEventArgs
    Inherits EventArgs

    Public Sub New(progressPercentage As Double, userState As Object)
        Me._ProgressPercentage = progressPercentage
        Me._UserState = userState
    End Sub

    Private _ProgressPercentage As Double
    Public ReadOnly Property ProgressPercentage As Double
        Get
            Return _ProgressPercentage
        End Get
    End Property

    Private _UserState As Object
    Public ReadOnly Property UserState As Object
        Get
            Return _UserState
        End Get
    End Property

End Class
