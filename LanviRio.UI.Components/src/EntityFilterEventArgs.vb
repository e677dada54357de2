Imports LanviRio.Domain.Filter

''' <summary>
''' Same pattern as FilterEventArgs, but for an EntityFilter, which is fixed at construction and has
''' no setter.
''' </summary>
Public Class EntityFilterEventArgs
    Inherits EventArgs

    Private _Filter As EntityFilter

    Public Sub New(ByVal filter As EntityFilter)
        MyBase.New()
        _Filter = filter
    End Sub

    Public ReadOnly Property Filter() As EntityFilter
        Get
            Return _Filter
        End Get
    End Property
End Class
