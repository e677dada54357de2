Namespace Helpers

    ''' <summary>
    ''' Scales fonts by the application font size percentage the user chose. The percentage is set
    ''' once, before the main form is built; later calls leave it unchanged. Until then fonts keep
    ''' their size (100 %).
    ''' </summary>
    Public Class FontSizePercentageHelper

        Private Shared percentage As Integer = 100
        Private Shared isSet As Boolean = False

        Public Shared Sub SetOrIgnore(fontPercentage As Integer)
            If isSet Then Return
            If fontPercentage > 0 Then percentage = fontPercentage
            isSet = True
        End Sub

        ''' <summary>
        ''' Returns the font at the chosen percentage of its size; at 100 % the font itself.
        ''' </summary>
        Public Shared Function AdjustFont(f As Font) As Font
            If percentage = 100 Then Return f
            Return New Font(f.FontFamily, f.Size * percentage / 100.0F, f.Style, f.Unit, f.GdiCharSet, f.GdiVerticalFont)
        End Function

    End Class

End Namespace
