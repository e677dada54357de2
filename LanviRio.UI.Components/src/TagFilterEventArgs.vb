Imports LanviRio.Domain.Filter

''' <summary>
''' Carries the filter built by TagFilterControl and the appearance info with the filter_tags bitmap
''' to handlers of TagFilterClicked. Both are set once in the constructor and exposed read-only.
''' </summary>
Public Class TagFilterEventArgs

    Inherits EventArgs

#Region "Constructor"

    Public Sub New(filter As EntityFilter, appearanceInfo As PanEntityAppearanceInfo)
        _Filter = filter
        _AppearanceInfo = appearanceInfo
    End Sub

#End Region

#Region "Properties"

    Private _Filter As EntityFilter
    Public ReadOnly Property Filter As EntityFilter
        Get
            Return _Filter
        End Get
    End Property

    Private _AppearanceInfo As PanEntityAppearanceInfo
    Public ReadOnly Property AppearanceInfo As PanEntityAppearanceInfo
        Get
            Return _AppearanceInfo
        End Get
    End Property

#End Region

End Class
