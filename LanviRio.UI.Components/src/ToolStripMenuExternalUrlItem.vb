Imports LanviRio.Common.Extern

Public Class ToolStripMenuExternalUrlItem

    Inherits ToolStripMenuItem

#Region "Properties"

    Private _Url As String
    Public Property Url() As String
        Get
            Return _Url
        End Get
        Set(ByVal Value As String)
            _Url = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Clicking the item hands the current Url to a ProcessStartHelper and starts it, so Url can be
    ''' changed after the item is built.
    ''' </summary>
    Private Sub Clicked() Handles Me.Click
        Dim PsHelper = New ProcessStartHelper(True, Url, Nothing)
        PsHelper.Start()
    End Sub

#End Region

End Class
