Public Class CommaMessageFilter
    Implements IMessageFilter

    Private Const WM_KEYDOWN As Integer = &H100

    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        ' The low 16 bits of WParam carry the virtual-key code, so only the numeric keypad decimal
        ' key is caught and every other message passes through.
        If ((m.Msg = WM_KEYDOWN) AndAlso (((m.WParam.ToInt32 And &HFFFF) = Keys.Decimal))) Then
            SendKeys.Send(Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator)
            ' Returning True swallows the original keystroke, so only the culture's separator
            ' reaches the focused control.
            Return True
        Else
            Return False
        End If
    End Function

End Class
