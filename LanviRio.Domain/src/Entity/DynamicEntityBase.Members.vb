Namespace Entity
    Partial Public MustInherit Class DynamicEntityBase

        ''' <summary>
        ''' Releases what the entity's own properties hold (pictures). The types emitted by the
        ''' entity loader implement it with one DisposeProperty call per disposable field.
        ''' </summary>
        Public MustOverride Sub DisposeProperties()

        ''' <summary>
        ''' The _z_ fields give each kind a fixed set of backing fields on the base class: eight
        ''' Strings and four each of Integer, Double, Date, Color and Bitmap.
        ''' </summary>
        Private _z_StringTest1 As String
        Private _z_StringTest2 As String
        Private _z_StringTest3 As String
        Private _z_StringTest4 As String
        Private _z_StringTest5 As String
        Private _z_StringTest6 As String
        Private _z_StringTest7 As String
        Private _z_StringTest8 As String
        Private _z_IntegerTest1 As Integer
        Private _z_IntegerTest2 As Integer
        Private _z_IntegerTest3 As Integer
        Private _z_IntegerTest4 As Integer
        Private _z_DoubleTest1 As Double
        Private _z_DoubleTest2 As Double
        Private _z_DoubleTest3 As Double
        Private _z_DoubleTest4 As Double
        Private _z_DateTest1 As Date
        Private _z_DateTest2 As Date
        Private _z_DateTest3 As Date
        Private _z_DateTest4 As Date
        ''' <summary>
        ''' Color and Date are value types, so these fields hold their default values rather than
        ''' Nothing until assigned.
        ''' </summary>
        Private _z_ColorTest1 As Color
        Private _z_ColorTest2 As Color
        Private _z_ColorTest3 As Color
        Private _z_ColorTest4 As Color
        ''' <summary>
        ''' Bitmap is the only disposable kind among these fields, the kind of value
        ''' DisposeProperties is described as releasing.
        ''' </summary>
        Private _z_PictureTest1 As Bitmap
        Private _z_PictureTest2 As Bitmap
        Private _z_PictureTest3 As Bitmap
        Private _z_PictureTest4 As Bitmap

    End Class
End Namespace
