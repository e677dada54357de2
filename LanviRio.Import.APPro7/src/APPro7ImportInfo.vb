Imports LanviRio.DAL.SQLite

''' <summary>
''' The APPro7 address book file (.agg) and the kind of data to read from it, as chosen in
''' FrmSettings.
''' </summary>
Public Class APPro7ImportInfo
    Public Sub New(path As String, importType As ImportAppro7Controller.Appro7ImportType)
        _Path = path
        _ImportType = importType
    End Sub

    Public ReadOnly Property Path As String
    Public ReadOnly Property ImportType As ImportAppro7Controller.Appro7ImportType
End Class
