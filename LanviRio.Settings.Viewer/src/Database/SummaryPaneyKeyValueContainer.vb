Imports LanviRio.Domain.KeyValueSetting

Namespace Database
    Public Class SummaryPaneyKeyValueContainer
        Implements IKeyValueContainer

        Public Property Visible As Boolean = True
        Public Property Gridlines As Boolean = True
        ''' <summary>
        ''' Starts as an empty list rather than Nothing, so a fresh instance can be enumerated or
        ''' added to without a null check.
        ''' </summary>
        Public Property TabSplittersDistance As New List(Of Integer)
        ''' <summary>
        ''' Both tab column widths start at 0.
        ''' </summary>
        Public Property TabKeyColumnWidth As Integer = 0
        Public Property TabValueColumnWidth As Integer = 0
    End Class
End Namespace
