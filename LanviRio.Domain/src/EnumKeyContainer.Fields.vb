Partial Public Class EnumKeyContainer

    Private _key As Integer
    ''' <summary>
    ''' Maps each Integer enum key to its text; Dictionary allows each key once.
    ''' </summary>
    Private _EnumValues As Dictionary(Of Integer, String)

End Class
