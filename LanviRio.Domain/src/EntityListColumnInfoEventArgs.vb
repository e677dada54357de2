''' <summary>
''' Event data carrying one EntityListColumnInfo, fixed when constructed and read-only
''' afterwards.
''' </summary>
Public Class EntityListColumnInfoEventArgs
    Inherits EventArgs

    ReadOnly Property ColumnInfo As EntityListColumnInfo

    Public Sub New(cln As EntityListColumnInfo)
        Me._ColumnInfo = cln
    End Sub
End Class
