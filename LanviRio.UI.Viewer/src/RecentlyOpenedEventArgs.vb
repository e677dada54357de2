''' <summary>
''' RecentlyOpened EventArgs
''' </summary>
Public Class RecentlyOpenedEventArgs : Inherits EventArgs

    ''' <summary>
    ''' Stores the path as given, including Nothing; Path returns it unchanged.
    ''' </summary>
    Public Sub New(path As String)
        Me._Path = path
    End Sub

    Private _Path As String
    ''' <summary>
    ''' Gets the Database path
    ''' </summary>
    Public ReadOnly Property Path() As String
        Get
            Return Me._Path
        End Get
    End Property
End Class
