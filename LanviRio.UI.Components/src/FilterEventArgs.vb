Imports LanviRio.Domain.Filter

''' <summary>
''' Carries a Filter to event handlers; the value is set once in the constructor and exposed
''' read-only.
''' </summary>
Public Class FilterEventArgs
    Inherits EventArgs

    Private _Filter As Filter

    Public Sub New(ByVal filter As Filter)
        MyBase.New()
        _Filter = filter
    End Sub

    Public ReadOnly Property Filter() As Filter
        Get
            Return _Filter
        End Get
    End Property
End Class
